Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro

''' <summary>
''' The main window's jobs on an open job: the program's window (My.Forms.frmMain) starts read only
''' against the server stand-in, the test signs in with a licence it makes itself, hands the
''' controller a job it made, and runs the job as the ribbon and the navigators do.
''' </summary>
<Collection("DorvaBex job files")>
Public Class NavigatorJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    ''' <summary>Runs the job in the running window; its text comes back ("ok" or what went wrong).</summary>
    Friend Shared Function InMainWindow(spec As Specification, job As Func(Of frmMain, QUAVOVEXFatController, FormAnswers, String)) As String
        ' The telemetry key is filled in before the window is made, so the window starts with it
        ' set. ProgramSettings returns at once when a key is already there, so only the first test
        ' in a run reads the config file.
        ProgramSettings()
        Try
            ' Both answers are registered before the window is made, because the service message
            ' and the sign-in dialog come up while it starts. The message is closed and the
            ' sign-in is declined with read only, which is what lets the check below see
            ' biReadOnly shown.
            Using answers As New FormAnswers()
                answers.Answer(Of ServiceMessages.frmServiceMessageDialog)(Sub(f) FormAnswers.Click(f, "btnClose"))
                answers.Answer(Of NorleZo.frmQUAVOVEXAccSignIn)(Sub(f) FormAnswers.Click(f, "btnReadOnly"))
                ' This is the same instance the program's own code reaches as frmMain, so anything
                ' the program does through that name lands on the window under test.
                Dim frm As frmMain = MainWindowTests.ProgramMainWindow()
                Dim strResult As String = Nothing
                Dim bJobDone As Boolean
                Dim strMet As String = ""
                ' The deadline is thirty seconds from now. A tick after it gives up with a fixed
                ' message instead of waiting for ever.
                Dim dtEnd As Date = Now.AddSeconds(30)
                ' This is a Windows Forms timer, so its Tick runs on this thread inside
                ' Application.Run below. The job therefore runs on the window's own message loop
                ' at 200 ms checks.
                Dim objCheck As New Timer With {.Interval = 200}
                AddHandler objCheck.Tick, Sub()
                                              ' The job starts only once every registered answer
                                              ' has been used and the read-only item is visible,
                                              ' that is, once the read-only start has finished.
                                              If answers.AllAnswered AndAlso frm.biReadOnly.Visible Then
                                                  ' The timer is stopped before the job runs. The job
                                                  ' pumps messages through DoEvents and PumpUntil, and
                                                  ' a later tick would otherwise start it a second
                                                  ' time.
                                                  objCheck.Stop()
                                                  Dim controller = QUAVOVEXFatController.SharedController
                                                  Try
                                                      ' Sign-in comes after the read-only start, with the
                                                      ' licence the other tests build. The job is then
                                                      ' opened through the INBSUIManager interface the
                                                      ' controller implements.
                                                      controller.LoginComplete(FenneTroTests.LibraryNavigatorTests.Licence())
                                                      DirectCast(controller, INBSUIManager).OpenSpecification(spec)
                                                      ' Lets the window handle the messages that opening
                                                      ' the job posted before the job looks at tabs,
                                                      ' navigators or the ribbon.
                                                      Application.DoEvents()
                                                      ' Whatever the job returns becomes the result. If it
                                                      ' throws, the exception's full text is the result
                                                      ' instead.
                                                      strResult = job(frm, controller, answers)
                                                  Catch ex As Exception
                                                      strResult = ex.ToString()
                                                  End Try
                                              ElseIf Now > dtEnd Then
                                                  objCheck.Stop()
                                                  strResult = "the window did not open read only"
                                              Else
                                                  ' Neither ready nor timed out: wait for the next
                                                  ' tick.
                                                  Return
                                              End If
                                              ' This is set on both paths. From here the crash
                                              ' timer counts the ticks it gives the window to
                                              ' close.
                                              bJobDone = True
                                              Try
                                                  ' Saving first means closing raises no prompt to
                                                  ' save. A failing save is ignored so that it cannot
                                                  ' replace the job's own result.
                                                  spec.SaveListManager.SaveAll(Nothing) ' (no prompt to save on closing)
                                              Catch ex As Exception
                                              End Try
                                              ' Closing the main form ends Application.Run, which
                                              ' then returns to the lines after it.
                                              frm.Close()
                                          End Sub
                ' A crash report ends the test with its text, instead of waiting for a user.
                Dim objCrash As New Timer With {.Interval = 500}
                ' HashSet.Add returns False only for a box already seen. A message box is
                ' therefore closed on the second crash tick that finds it: the first tick adds it
                ' and skips it, giving the job 500 ms to answer the box itself.
                Dim objSeenBoxes As New HashSet(Of Form) ' (a box the job answers itself gets a tick's time)
                ' Counts crash ticks after the job finished.
                Dim iTicksClosing As Integer
                AddHandler objCrash.Tick, Sub()
                                              ' Under Mono the window can outlive the job: a DoEvents after it has gone takes the
                                              ' message that ends Run, or a dialog that went wrong left it disabled, which no close reaches.
                                              If bJobDone Then iTicksClosing += 1
                                              ' On the fifth tick after the job, about 2.5 s at
                                              ' 500 ms, the loop is ended by force. The window is
                                              ' disposed if it still exists, and ExitThread makes
                                              ' Run return.
                                              If iTicksClosing > 4 Then
                                                  If Not frm.IsDisposed Then strMet &= " (the window did not close)" : frm.Dispose()
                                                  Application.ExitThread()
                                              End If
                                              ' (Closing the job is the close job's, not these tests'.)
                                              ' A message the job meets ends it with its text too (Mono's message box is a form of its own).
                                              Dim arrOpen As Form()
                                              ' Application.OpenForms can change while it is
                                              ' enumerated, which throws
                                              ' InvalidOperationException. The tick is then
                                              ' skipped and the next one tries again.
                                              Try
                                                  arrOpen = Application.OpenForms.Cast(Of Form).ToArray()
                                              Catch ex As InvalidOperationException
                                                  Return ' (see FormAnswers)
                                              End Try
                                              ' The nested non-public MessageBoxForm type is
                                              ' looked up by reflection. Where no such type
                                              ' exists, tBox is Nothing and no open form matches
                                              ' it. A missing msgbox_text field gives Nothing
                                              ' through ?., which CStr turns into empty text.
                                              Dim tBox = GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic)
                                              ' The filter runs once, through ToArray, because it
                                              ' adds to objSeenBoxes as it goes. Once the job is
                                              ' done, Not bJobDone short-circuits, so boxes are
                                              ' neither added, recorded nor closed.
                                              For Each f In arrOpen.Where(Function(o) o.GetType() Is tBox AndAlso Not bJobDone AndAlso Not objSeenBoxes.Add(o)).ToArray()
                                                  strMet &= " message: " & CStr(tBox.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f))
                                                  f.Close()
                                              Next
                                              ' Crash reports are always closed so that nothing
                                              ' waits for a user. Their lblInfo text is recorded
                                              ' only while the job is still running.
                                              For Each f In arrOpen.OfType(Of frmCrashReport)()
                                                  If Not bJobDone Then strMet &= " crash: " & String.Join(" ", f.Controls.Find("lblInfo", True).Select(Function(c) c.Text))
                                                  f.Close()
                                              Next
                                          End Sub
                objCrash.Start()
                objCheck.Start()
                ' Blocks until the window closes or ExitThread ends the loop. Both timers do all
                ' of their work inside this call.
                Application.Run(frm)
                objCrash.Dispose()
                ' With nothing met, strMet is empty and the result is exactly the job's text. The
                ' tests can therefore compare the whole string.
                Return strResult & strMet
            End Using
        Catch ex As Exception
            ' Catches failures outside the timers, such as building the window, and returns their
            ' text so the assertion shows them.
            Return ex.ToString()
        End Try
    End Function

    ''' <summary>The telemetry key of the program's app.config (the test host's has none); it sends to 127.0.0.1.</summary>
    Private Shared Sub ProgramSettings()
        ' Key is a static non-public field of the telemetry class. It is read and written by
        ' reflection.
        Dim fldKey = GetType(JalriVik.Insights.Client.Telemetry).GetField("Key", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        If fldKey.GetValue(Nothing) IsNot Nothing Then Return
        Dim strConfig = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LorneTro.exe.config")
        ' Single throws unless the config has exactly one add element whose key attribute is
        ' InstrumentationKey. Its value attribute becomes the key.
        fldKey.SetValue(Nothing, XDocument.Load(strConfig).Descendants("add").Single(Function(x) x.@key = "InstrumentationKey").@value)
    End Sub

    ''' <summary>
    ''' Tab texts in the order GetAllDockTabs gives them, which the tests compare as a joined
    ''' string.
    ''' </summary>
    Private Shared Function Tabs(controller As QUAVOVEXFatController) As String()
        Return controller.GetAllDockTabs().Select(Function(t) t.Text).ToArray()
    End Function

    <Fact>
    Public Sub TheScopeSystemScheduleAndWorkSectionEditorsAndTheVisualisationOpenAsTabs()
        Dim spec = NewJob()
        AddSystemWithClause(spec)
        Dim system = spec.CacheAccessor.Read(Of SystemEntity)().Single()
        Dim ws = spec.GetClassificationItemByNotation("A_B_C")
        ' A schedule of the system's clauses, as the editor's Create Schedule makes it.
        Dim schedule = DorvaBex.Schedule.CreateSchedule(spec, DorvaBex.Schedule.ScheduleTypes.Product)
        ' The title is the text the schedule's tab shows in the expected result.
        schedule.Title = "Roof schedule"
        schedule.Add(False, New List(Of Guid) From {schedule.ScheduleID}, SaveListItemType.None)
        ' Links the schedule with all the entities of work section A_B_C.
        schedule.LinkWithAllEntities(ws, False)
        ' Saved before the window opens, so the job handed to the controller already holds the
        ' schedule.
        spec.SaveListManager.SaveAll(Nothing)

        Dim strResult = InMainWindow(spec,
            Function(frm, controller, answers)
                ' The scope editor opens first. The tab count taken next is expected to be 1, so
                ' each later editor adds exactly one tab.
                controller.ShowScopeEditor(Nothing, EventArgs.Empty)
                Dim before = Tabs(controller).Length
                ' The ribbon's buttons carry the system, schedule or work section as their parameter.
                controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = system}, EventArgs.Empty)
                ' The editor stands in the document bar, and the ribbon works on it.
                Dim strEditor = DirectCast(controller.GetAllDockTabs().Last().ContainerControl, Bar).Name & " " & (frm.biReviewProofingSpelling.Command IsNot Nothing)
                ' Each editor gets the same ButtonItem-with-parameter form the ribbon uses. The
                ' tabs come in opening order: Roof system, Roofs, Roof schedule, then the
                ' visualisation.
                controller.ShowWorkSectionEditor(New ButtonItem() With {.CommandParameter = ws}, EventArgs.Empty)
                controller.ShowScheduleEditor(New ButtonItem() With {.CommandParameter = schedule}, EventArgs.Empty)
                controller.ShowSystemVisualisation(New ButtonItem() With {.CommandParameter = system}, EventArgs.Empty)
                ' For example, "Outline specification|Roof system|Roofs|Roof
                ' schedule|Visualization of Roof system / 1 / BarDocuments True": five tab texts,
                ' the count before, the editor's bar name, and whether the spelling button has a
                ' command.
                Return String.Join("|", Tabs(controller)) & " / " & before & " / " & strEditor
            End Function)
        Assert.True(strResult = "Outline specification|Roof system|Roofs|Roof schedule|Visualization of Roof system / 1 / BarDocuments True", strResult)
    End Sub

    <Fact>
    Public Sub TheRibbonsListViewButtonShowsTheJobAsAList()
        Dim spec = NewJob()
        AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        ' The view type is saved here and put back after the test, because pressing List View
        ' changes it and the value persists to the next start.
        Dim intView = ElteNex.Settings.DisplaySettings.DefaultViewType ' (the chosen view is kept for the next start)
        Dim strResult = InMainWindow(spec,
            Function(frm, controller, answers)
                Press(frm.biHomeProjectViewListView)
                ' Find searches the navigator's whole control tree. Single throws unless exactly
                ' one control has that name.
                Dim shown = Function(strName As String) frm.UcProjectNavigator1.Controls.Find(strName, True).Single().Visible
                ' "True,False" means the system list is shown and the specification tree is
                ' hidden.
                Return String.Join(",", shown("lvwSystems"), shown("tvSpec"))
            End Function)
        ElteNex.Settings.DisplaySettings.DefaultViewType = intView
        Assert.True(strResult = "True,False", strResult)
    End Sub

    ''' <summary>A user can press only what is enabled.</summary>
    Friend Shared Sub Press(item As ButtonItem)
        ' Pressing a disabled button fails with the button's name, so the test's text says which
        ' one was disabled.
        If Not item.Enabled Then Throw New InvalidOperationException(item.Name & " is disabled")
        item.RaiseClick()
    End Sub

    <Fact>
    Public Sub HiddenLibrariesAndClauseTypesAndPanelsComeBackWithTheDefaultLayout()
        Dim strResult = InMainWindow(NewJob(),
            Function(frm, controller, answers)
                ' Five values: two library settings with their check buttons, and the resources
                ' panel's visibility.
                Dim state = Function() String.Join(",", ElteNex.Settings.DisplaySettings.ShowArchitecture, frm.biViewLibArchitecture.Checked,
                                                   ElteNex.Settings.DisplaySettings.ShowResourcesPerformance, frm.biViewCTPerformance.Checked,
                                                   frm.DockContainerItemResources.Visible)
                ' All five are True on a new start. The three presses below turn each pair and the
                ' panel to False, and Default Layout turns them all back to True.
                Dim strShown = state()
                Press(frm.biViewLibArchitecture)
                Press(frm.biViewCTPerformance)
                Press(frm.biHomeViewWindowsQUAVOVEXResources)
                Dim strHidden = state()
                Press(frm.biViewLayoutLayout)
                Return String.Join(" / ", strShown, strHidden, state())
            End Function)
        Assert.True(strResult = "True,True,True,True,True / False,False,False,False,False / True,True,True,True,True", strResult)
    End Sub

    ''' <summary>Expands the library navigator's node and waits for the child that the service gives.</summary>
    Friend Shared Function Open(node As DevComponents.AdvTree.Node, strChild As String) As DevComponents.AdvTree.Node
        ' Expanding the node starts the service's load of its children. PumpUntil keeps the
        ' message loop running until a child whose text contains strChild appears.
        node.Expand()
        FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() node.Nodes.Cast(Of DevComponents.AdvTree.Node).Any(Function(n) n.Text.Contains(strChild)))
        ' The match is on Contains, so the first child whose text includes strChild is taken, even
        ' if other children also include it.
        Return node.Nodes.Cast(Of DevComponents.AdvTree.Node).First(Function(n) n.Text.Contains(strChild))
    End Function

    ''' <summary>The library navigator's node on the path, opened as the user opens each node on it, once the tree has settled.</summary>
    Friend Shared Function InLibrary(frm As frmMain, ParamArray arrPath As String()) As DevComponents.AdvTree.Node
        ' The library tree is found by name anywhere under the navigator. Single throws unless
        ' exactly one control has that name.
        Dim tree = DirectCast(frm.UcQUAVOVEXNavigator1.Controls.Find("tvQUAVOVEX", True).Single(), DevComponents.AdvTree.AdvTree)
        ' Waits until a root node for the first name has loaded.
        FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() tree.Nodes.Cast(Of DevComponents.AdvTree.Node).Any(Function(n) n.Text.Contains(arrPath(0))))
        Dim node = tree.Nodes.Cast(Of DevComponents.AdvTree.Node).First(Function(n) n.Text.Contains(arrPath(0)))
        ' Each following name is opened under the node before it, in path order, the way a user
        ' opens them one by one.
        For Each strChild In arrPath.Skip(1) : node = Open(node, strChild) : Next
        ' The result comes from LibraryNavigatorTests.Current for the whole path, not from the
        ' loop's last node.
        Return FenneTroTests.LibraryNavigatorTests.Current(tree, arrPath)
    End Function

    ''' <summary>The library's masonry system, added to the open job from the library navigator.</summary>
    Friend Shared Sub AddMasonrySystem(frm As frmMain)
        Dim node = InLibrary(frm, "Masonry", "Brick, block and stone", "Brick and block walling", "Clay facing brickwork")
        ' Selecting the node is what gives Add to Job its command.
        node.TreeControl.SelectedNode = node
        AddToJob(frm)
    End Sub

    ''' <summary>
    ''' The ribbon's Add to Job runs the command the selection gave it. (The button itself is pressed through
    ''' its command: the DotNetBar stand-in does not enable a button when an enabled command is bound to it.)
    ''' </summary>
    Friend Shared Sub AddToJob(frm As frmMain)
        RunCommand(frm.biSystemsAddToJob)
    End Sub

    Friend Shared Sub RunCommand(item As ButtonItem)
        ' DirectCast throws if the bound command is some other type. A missing or disabled command
        ' fails with the item's name.
        Dim cmd = DirectCast(item.Command, Command)
        If cmd Is Nothing OrElse Not cmd.Enabled Then Throw New InvalidOperationException(item.Name & " has no enabled command")
        ' The button item itself is passed to the command as its parameter.
        cmd.Execute(item)
    End Sub

    <Fact>
    Public Sub AnOrdinaryWorkSectionComesWithItsSystemAndItsProductAndALibrarySectionKeepsItsKindAndOpensFromTheJobNavigator()
        Dim spec = NewJob()
        Dim strResult = InMainWindow(spec,
            Function(frm, controller, answers)
                ' An ordinary work section holds systems: it is added with them, and the contract is left alone.
                Dim ws = InLibrary(frm, "Masonry", "Brick, block and stone", "Brick and block walling")
                ws.TreeControl.SelectedNode = ws
                ' Recorded while the work section itself is selected. The expected False shows
                ' that an ordinary work section cannot be added on its own.
                Dim bSectionAddable = frm.biSystemsAddToJob.Command IsNot Nothing AndAlso DirectCast(frm.biSystemsAddToJob.Command, Command).Enabled
                AddMasonrySystem(frm)
                ' Then a product of the system, into the system already in the job.
                answers.Answer(Of FenneTro.frmAddtoJobWith)(
                    Sub(f)
                        ' Runs when the add-with dialog opens. It waits for the parent list to
                        ' fill, picks the first entry, which is the system added just before, and
                        ' confirms.
                        Dim lv = FormAnswers.Find(Of ListView)(f, "lstViewParents")
                        FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() lv.Items.Count > 0)
                        lv.Items(0).Selected = True
                        FormAnswers.Click(f, "btnOK")
                    End Sub)
                ' ws is the work section node from above. Mortar is opened under it and added,
                ' which raises the dialog answered above.
                Dim mortar = Open(ws, "Mortar")
                mortar.TreeControl.SelectedNode = mortar
                AddToJob(frm)
                Dim pm = InLibrary(frm, "Preliminaries", "The project generally", "Project particulars")
                pm.TreeControl.SelectedNode = pm
                AddToJob(frm)
                ' The job keeps the kinds the library gave; the editable section opens from the job navigator.
                SelectInJob(frm, "Project particulars")
                ' Tabs before the double-click, expected empty, so the tab seen afterwards comes
                ' from the double-click alone.
                Dim strBefore = String.Join(",", Tabs(controller))
                Dim tvSpec = frm.UcProjectNavigator1.Controls.Find("tvSpec", True).Single()
                ' Control.OnDoubleClick is protected, so it is invoked by reflection to act as the
                ' user's double-click on the job tree.
                GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tvSpec, {EventArgs.Empty})
                ' The fields are joined with "|": addable flag, contract number, both items' types
                ' as integers, system titles, keyword links as parent>child, then the tabs before
                ' and after.
                Return String.Join("|", bSectionAddable, spec.ContractNumber,
                                   String.Join(",", {"25_10_30", "00_10_10"}.Select(Function(n) n & " " & CInt(spec.GetClassificationItemByNotation(n).Type))),
                                   String.Join(",", spec.CacheAccessor.Read(Of SystemEntity)().Select(Function(e) e.Title)),
                                   String.Join(",", spec.CacheAccessor.Read(Of KeywordLinkInfo)().Select(Function(l) l.ParentKeyword.KeywordName & ">" & l.ChildEntity.Title)), strBefore & " / " & String.Join(",", Tabs(controller)))
            End Function)
        ' Here the contract number is empty, 25_10_30 has type 0 and 00_10_10 type 2, and one tab,
        ' "Project particulars *", opens.
        Assert.True(strResult = "False||25_10_30 0,00_10_10 2|Clay facing brickwork|Mortar>Mortar| / Project particulars *", strResult)
    End Sub

    <Fact>
    Public Sub APreliminariesSectionAddedAgainAndReplacedComesBackFromTheLibraryAndIsSaved()
        Dim spec = NewJob()
        Dim strResult = InMainWindow(spec,
            Function(frm, controller, answers)
                Dim pm = InLibrary(frm, "Preliminaries", "The project generally", "Project particulars")
                pm.TreeControl.SelectedNode = pm
                AddToJob(frm)
                ' The second add of the same section asks whether to replace it. Yes is registered
                ' only now, so the first add must not ask.
                answers.Answer(Of ElteNex.QUAVOVEXGenericMessageBox)(Sub(box) FormAnswers.Click(box, "btnYes")) ' Replace
                AddToJob(frm)
                Press(frm.biSaveAll)
                Return answers.AllAnswered.ToString()
            End Function)
        ' The job is reopened from its file, so only what Save All wrote is counted, not what is
        ' still in the window's cache.
        Dim kept = _specMan.OpenSpecification(spec.URL)
        ' Only preliminary entities that are not excluded count. Their guidance IDs are sorted so
        ' the order of creation does not matter.
        strResult &= " / " & String.Join(",", kept.CacheAccessor.Read(Of Entity)().OfType(Of PreliminaryEntity)().Where(Function(e) Not e.IsExcluded).Select(Function(e) e.GuidanceID).OrderBy(Function(s) s))
        kept.Close()
        Assert.True(strResult = "True / 00_10_10_110,00_10_10_120", strResult)
    End Sub

    <Fact>
    Public Sub ANewSystemWrittenByTheUserComesIntoTheSelectedWorkSection()
        Dim spec = JobWithRoofSection()
        Dim strResult = InMainWindow(spec,
            Function(frm, controller, answers)
                answers.Answer(Of FenneTro.frmNewOMPMClause)(
                    Sub(f)
                        FormAnswers.Find(Of TextBox)(f, "txtClauseTitle").Text = "Green roof system"
                        ' The clause number 120 appears in the new system's notation, A-B-C/120,
                        ' in the expected result.
                        FormAnswers.Find(Of NumericUpDown)(f, "nudClauseNumber").Value = 120
                        Dim finish = FormAnswers.Find(Of Button)(f, "btnStep1Finish")
                        ' Finish becomes enabled only after the form has taken in the title and
                        ' number, so the answer waits for it.
                        FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() finish.Enabled)
                        finish.PerformClick()
                    End Sub)
                ' The work section is selected first. The new system is expected under A-B-C
                ' because that is the selected section.
                SelectInJob(frm, "Roofs")
                RunCommand(frm.biInsertUserCreatedContentNewSystem)
                Return String.Join("|", answers.AllAnswered, String.Join(",", spec.CacheAccessor.Read(Of SystemEntity)().Select(Function(e) e.Title & " " & e.CAWSNotation).OrderBy(Function(t) t)))
            End Function)
        Assert.True(strResult = "True|Green roof system A-B-C/120,Roof system A-B-C", strResult)
    End Sub

    <Fact>
    Public Sub ASystemRemovedFromTheJobNavigatorLeavesTheJob()
        Dim spec = JobWithRoofSection()
        Dim strResult = InMainWindow(spec,
            Function(frm, controller, answers)
                ' The delete dialog is answered with Button2 before the command runs, because the
                ' command opens it.
                answers.Answer(Of ElteNex.frmDelete)(Sub(f) FormAnswers.Click(f, "Button2"))
                SelectInJob(frm, "Roof system")
                RunCommand(frm.biHomeDeleteSystem)
                ' Counts systems not marked excluded, so a system kept in the cache as excluded
                ' also counts as gone.
                Return String.Join("|", answers.AllAnswered, spec.CacheAccessor.Read(Of SystemEntity)().Count(Function(e) Not e.IsExcluded))
            End Function)
        Assert.True(strResult = "True|0", strResult)
    End Sub

    <Fact>
    Public Sub ADuplicatedSystemIsKeptWithItsItemsWhenTheJobIsClosed()
        Dim spec = NewJob()
        Dim strResult = InMainWindow(spec,
            Function(frm, controller, answers)
                AddMasonrySystem(frm)
                SelectInJob(frm, "Clay facing brickwork")
                RunCommand(frm.biInsertUserCreatedContentDuplicate)
                ' Closing the job from the backstage writes it. The copy opened next reads the
                ' file, not the window's cache.
                Press(frm.biBackstageClose)
                Dim kept = _specMan.OpenSpecification(spec.URL)
                ' Each system's full title with its keyword count, sorted. The duplicate is
                ' expected to carry the same five keywords as the original.
                Dim strKept = String.Join(",", kept.CacheAccessor.Read(Of SystemEntity)().Select(Function(e) e.ClauseTitleFull & " " & e.GetAllKeywords().Count()).OrderBy(Function(t) t))
                kept.Close()
                Return strKept
            End Function)
        Assert.True(strResult = "Clay facing brickwork type A 5,Clay facing brickwork type B 5", strResult)
    End Sub

    <Fact>
    Public Sub RefreshJobTakesWhatAnotherUserSavedAndKeepsTheSystemTheUserHasCheckedOut()
        Dim spec = JobWithRoofSection()
        ' The roof system and its clause are read before the window opens. Their IDs are what the
        ' second user checks out later.
        Dim roof = spec.CacheAccessor.Read(Of SystemEntity)().Single()
        Dim clause = spec.CacheAccessor.Read(Of Entity)().Single(Function(e) e.Title = "Roof performance")
        Dim wall = SystemEntity.CreateNewEntity(spec)
        wall.Title = "Wall system"
        ' The guidance ID is set directly here, with the system filed under work section A_B_C.
        wall.GuidanceID = "A_B_C_06_usr"
        wall.PrimaryClassificationItemID = spec.GetClassificationItemByNotation("A_B_C").ClassificationItemID
        wall.Add(True, Nothing, SaveListItemType.Structural)
        AddTypeKeyword(spec, wall)
        spec.SaveListManager.SaveAll(Nothing)
        Dim strResult = InMainWindow(spec,
            Function(frm, controller, answers)
                ' The user opens her system, which checks it out to her, and renames it without saving.
                controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = wall}, EventArgs.Empty)
                ' The system is read again from the cache by ID and renamed there. Update keeps
                ' the change in the open job without saving it.
                Dim alices = spec.CacheAccessor.Read(Of SystemEntity)().Single(Function(e) e.EntityID = wall.EntityID)
                alices.Title = "Alice's wall system"
                alices.Update()
                ' Another user checks out the roof system in his copy of the job, renames its clause and saves.
                Dim bob = SelmeLia.MultiplayerFactory.CreateBinaryManager()
                bob.OpenSpecification(spec.URL, "bob@example.org")
                ' A separate copy of the job from a new manager. Its saves reach the file that
                ' Refresh Job reads.
                Dim other = New QUAVOVEXSpecMan().OpenSpecification(spec.URL)
                Dim bobs = other.CacheAccessor.Read(Of Entity)().Single(Function(e) e.EntityID = clause.EntityID)
                ' Both the roof system and its clause are checked out to the second user. ToList
                ' enumerates what DoCheckout returns.
                bob.DoCheckout({bob.CreateCheckoutItem(roof.EntityID, roof.Notation), bob.CreateCheckoutItem(bobs.EntityID, bobs.Notation)}).ToList()
                bobs.Title = "Bob's roof performance"
                bobs.Update(Nothing, SaveListItemType.Structural)
                other.SaveListManager.SaveAll(Nothing)
                ' Refresh takes the second user's saved clause title while keeping the first
                ' user's unsaved rename of the system she has checked out.
                Press(frm.biHomeRefreshJob)
                bob.CloseSpecification()
                Dim tree = DirectCast(frm.UcProjectNavigator1.Controls.Find("tvSpec", True).Single(), DevComponents.AdvTree.AdvTree)
                ' Three passes of expanding reach three levels below the roots, the same way
                ' SelectInJob does.
                For i = 1 To 3
                    For Each n In AllNodes(tree.Nodes).ToList() : n.Expand() : Next
                Next
                ' Entity titles from the cache, then the tree's node texts that contain "'s ", so
                ' both the data and the tree are checked.
                Return String.Join(",", spec.CacheAccessor.Read(Of Entity)().Select(Function(e) e.Title).OrderBy(Function(t) t)) & " / " &
                    String.Join(",", AllNodes(tree.Nodes).Select(Function(n) n.Text).Where(Function(t) t.Contains("'s ")).OrderBy(Function(t) t))
            End Function)
        Assert.True(strResult = "Alice's wall system,Bob's roof performance,Roof system / Alice's wall system,Bob's roof performance", strResult)
    End Sub

    ''' <summary>A job whose work section stands under its group and subgroup in the job's CAWS classification.</summary>
    Private Function JobWithRoofSection() As Specification
        ' Default permissions are set before the job is built.
        NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
        Dim spec = NewJob()
        AddSystemWithClause(spec)
        Dim ws = spec.GetClassificationItemByNotation("A_B_C")
        ' Group A and subgroup A/B are made here. The existing work section is then placed under
        ' the subgroup, which is placed under the group.
        Dim group = ClassificationItem.CreateCAWSGroup(spec, "A", "Walls")
        Dim subGroup = ClassificationItem.CreateCAWSSubGroup(spec, "A", "B", "External walls")
        subGroup.ParentClassificationItemID = group.ClassificationItemID
        ws.ParentClassificationItemID = subGroup.ClassificationItemID
        group.Add(False, Nothing, SaveListItemType.Structural)
        subGroup.Add(False, Nothing, SaveListItemType.Structural)
        Dim caws = Classification.GetCAWSClassification(spec)
        ' Every classification item in the cache, including the new group and subgroup, is moved
        ' to the job's CAWS classification.
        For Each ci In spec.CacheAccessor.Read(Of ClassificationItem)() : ci.ClassificationID = caws.ClassificationID : Next
        spec.SaveListManager.SaveAll(Nothing)
        Return spec
    End Function

    ''' <summary>Selects the job navigator's node, as the user clicks it.</summary>
    Friend Shared Sub SelectInJob(frm As frmMain, strText As String)
        ' The job tree is found by name under the job navigator.
        Dim tree = DirectCast(frm.UcProjectNavigator1.Controls.Find("tvSpec", True).Single(), DevComponents.AdvTree.AdvTree)
        ' Each pass lists the current nodes and then expands them. Nodes that appear by expanding
        ' are reached on the next pass, so three passes open three levels below the roots.
        For i = 1 To 3
            For Each n In AllNodes(tree.Nodes).ToList() : n.Expand() : Next
        Next
        ' The first node in depth-first order whose text contains strText is selected. First
        ' throws if no node matches.
        tree.SelectedNode = AllNodes(tree.Nodes).First(Function(n) n.Text.Contains(strText))
    End Sub

    Private Shared Function AllNodes(nodes As DevComponents.AdvTree.NodeCollection) As IEnumerable(Of DevComponents.AdvTree.Node)
        ' Yields each node followed by all its descendants, depth first. The sequence is lazy, so
        ' each enumeration reads the tree as it is at that moment.
        Return nodes.Cast(Of DevComponents.AdvTree.Node).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

End Class
