Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro
Imports QuataLix

''' <summary>
''' The main window's jobs in an open editor tab: the clause the super box of a system's clause item
''' adds to the job, a new clause written from it, and a new and a duplicated clause of a
''' preliminaries work section.
''' </summary>
<Collection("DorvaBex job files")>
Public Class SuperBoxJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' These flags reach the private instance handlers and fields of the editor, the super box
    ''' manager and the controller, which the helpers below drive through reflection; renaming any
    ''' of those members breaks these tests at run time, not at compile time.
    ''' </summary>
    Private Const Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Adds the library's system Clay facing brickwork (25-10-30/110: Bricks, Mortar, Bond) to the job from the
    ''' library navigator, as the user adds it, and gives its item of that name as the library gave it.
    ''' </summary>
    Private Shared Function ItemFromLibrary(frm As frmMain, spec As Specification, strName As String) As Keyword
        ' Single fails if the whole cache holds no item of that name, or more than one, so the job
        ' must not already hold another system with the same item.
        NavigatorJobTests.AddMasonrySystem(frm)
        Return spec.CacheAccessor.Read(Of Keyword)().Single(Function(k) k.KeywordName = strName)
    End Function

    ''' <summary>A system whose clause holds the library's Mortar item (25_10_30_110_2), of the type the library gives it.</summary>
    Private Function JobWithMortarItem(ByRef item As Keyword) As Specification
        ' Builds by hand what the library would add, copying the downloaded Mortar keyword's IDs
        ' and type but giving it an empty text value, so the item starts with no clause under it.
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        ' The clause is fetched from the endpoint named in the settings, and its Mortar keyword is
        ' the template for the item.
        Dim mortar = New ElteNex.QUAVOVEXOnlineService.ClauseDownloadServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService).
            GetClause("25_10_30_110", "").Keywords.Single(Function(k) k.KeywordName = "Mortar")
        item = Keyword.CreateKeyword(spec)
        item.ParentEntityID = clause.EntityID
        item.KeywordName = mortar.KeywordName
        item.QUAVOVEXKeywordID = mortar.QUAVOVEXKeywordID
        item.SourceKeywordID = mortar.KeywordID
        item.GuidanceID = clause.GuidanceID & "_R_Fab"
        item.KeywordValue = "<Txt></Txt>"
        ' KeywordType is nullable on the downloaded keyword, so .Value throws if the service gives
        ' no type.
        item.KeywordType = CType(mortar.KeywordType.Value, Keyword.KeywordTypes)
        item.SortOrder = 3
        ' Add only queues the item in the save list; SaveAll writes it, so the job file that the
        ' main window opens already holds it.
        item.Add(False, Nothing, SaveListItemType.Structural)
        spec.SaveListManager.SaveAll(Nothing)
        Return spec
    End Function

    ''' <summary>Opens the system's editor tab and the super box of the item, as the user clicks its value.</summary>
    Private Shared Function OpenSuperBox(controller As QUAVOVEXFatController, spec As Specification, item As Keyword, ByRef manager As QUAVOVEXSuperBoxManager) As ButtonItem
        ' The system is passed as CommandParameter, as a ribbon button passes it; Single requires
        ' the job to hold exactly one system.
        controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = spec.CacheAccessor.Read(Of SystemEntity)().Single()}, EventArgs.Empty)
        ' The editor just opened is taken to be the last one in the list.
        Dim editor = ActiveEditors.GetInstance().SpecificationEditors.Last()
        ' The item is selected within its clause first, so that ShowSuperbox works on it; the
        ' rectangle only gives the place where the box would show.
        GetType(ucSpecificationEditor).GetMethod("m_objUI_ElementSelected", Flags).
            Invoke(editor, New Object() {item.ParentEntityID.Value.ToString(), item.KeywordID.ToString(), "", ucSpecificationEditor.ValidateActionAcceptType.None, False})
        GetType(ucSpecificationEditor).GetMethod("m_objUI_ShowSuperbox", Flags).Invoke(editor, New Object() {item.KeywordID.ToString(), New Drawing.Rectangle(10, 10, 200, 14)})
        ' The manager and its box are read back from their private fields so that the tests can
        ' click inside the box.
        manager = CType(GetType(ucSpecificationEditor).GetField("_m_objSuperBoxManager", Flags).GetValue(editor), QUAVOVEXSuperBoxManager)
        Return CType(GetType(QUAVOVEXSuperBoxManager).GetField("_m_objSuperBox", Flags).GetValue(manager), ButtonItem)
    End Function

    ''' <summary>What the job file keeps: the clause at the notation, the item's clause links, and the clauses its value names.</summary>
    Private Function Kept(spec As Specification, item As Keyword, strNotation As String) As String
        ' Returns "clause title|item's link titles|titles its value names"; the first test gets
        ' "Mortar|Mortar|Mortar" for clause 25-10-30/210.
        Dim reopened = Reopen(spec)
        Try
            ' The system's entities are loaded into the reopened job's cache before the clause and
            ' the keyword are looked up.
            reopened.CacheAccessor.LoadEntityIntoCache(reopened.GetSystems().Single())
            Dim clause = reopened.GetEntitiesByCawsNotation(strNotation).Single()
            Dim kw = reopened.GetKeywordByID(item.KeywordID)
            ' Each RlEnt element in the item's value has an id attribute that names a clause, and
            ' each id is turned back into that clause's title.
            Return String.Join("|", clause.Title, String.Join(",", kw.GetChildEntityLinks().Select(Function(l) l.LinkTitle)),
                               String.Join(",", XElement.Parse(kw.KeywordValue).<RlEnt>.Select(Function(r) reopened.GetEntityByID(New Guid(r.@id)).Title)))
        Finally
            ' Closing in Finally releases the reopened file even when a lookup throws, so the next
            ' test in the collection can use the job files.
            reopened.Close()
        End Try
    End Function

    ''' <summary>Clicks OK in the super box's bottom panel.</summary>
    Friend Shared Sub ClickOK(manager As QUAVOVEXSuperBoxManager)
        ' PerformClick runs the same handler as a user's click on OK, which raises the editor's
        ' HandleSuperBoxSelections.
        CType(GetType(QUAVOVEXSuperBoxManager).GetField("_m_objBottomPanel", Flags).GetValue(manager), ucSuperBoxBottomPanel).btnOK.PerformClick()
    End Sub

    ''' <summary>
    ''' The navigator's HandleSuperBoxSelections pings the licence first, which the stand-in's licence server
    ''' refuses; past it, the results go to the navigator's worker as it hands them on.
    ''' </summary>
    Friend Shared Sub PastTheLicencePing(frm As frmMain, controller As QUAVOVEXFatController, results As ElteNex.QUAVOVEXSuperBoxResultEventArgs)
        ' The navigator manager is a private property of the controller, passed on untyped because
        ' DoSuperBoxSelectionWork takes it as it is.
        Dim navigator = GetType(QUAVOVEXFatController).GetProperty("m_objProjectNavigatorManager", Flags).GetValue(controller)
        ' The results' progress bar type picks the dialog's kind; the work then saves the
        ' selections as Normal save list items.
        Dim progress As New SollaZa.ControlForms.frmCacheProgress(frm, New ElteNex.CacheProgressDialogType(results.ProgressBarType))
        progress.DoSuperBoxSelectionWork(navigator, results, SaveListItemType.Normal, False)
    End Sub

    <Fact>
    Public Sub AClauseTickedInTheSuperBoxComesIntoTheJobUnderTheItem()
        Dim item As Keyword = Nothing
        Dim spec = NewJob()
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                ' The Mortar item comes from the library with its system, so its clause links and
                ' value are as the library gave them.
                item = ItemFromLibrary(frm, spec, "Mortar")
                Dim manager As QUAVOVEXSuperBoxManager = Nothing
                Dim box = OpenSuperBox(controller, spec, item, manager)
                Dim results As ElteNex.QUAVOVEXSuperBoxResultEventArgs = Nothing
                ' The results raised when OK is clicked are captured here so that
                ' PastTheLicencePing can do the navigator's work with them.
                AddHandler ActiveEditors.GetInstance().SpecificationEditors.Last().HandleSuperBoxSelections, Sub(s, e) results = e
                ' The suggested clause is found by its tag type; Single fails if the box offers
                ' none or more than one.
                box.SubItems.OfType(Of ButtonItem)().Single(Function(b) TypeOf b.Tag Is SuggestedClauseItemTag).RaiseClick()
                ClickOK(manager)
                PastTheLicencePing(frm, controller, results)
                ' The download list holds only Mortar, and Kept then adds "Mortar|Mortar|Mortar":
                ' the new clause, the item's link to it, and the clause its value names.
                Return results.ClausesToDownload.Single().Title
            End Function)
        strResult &= "|" & Kept(spec, item, "25-10-30/210")
        Assert.True(strResult = "Mortar|Mortar|Mortar|Mortar", strResult)
    End Sub

    <Fact>
    Public Sub ASuggestedValuePickedInTheSuperBoxIsWrittenToTheItemAndKept()
        Dim item As Keyword = Nothing
        Dim spec = NewJob()
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                item = ItemFromLibrary(frm, spec, "Mortar")
                Dim manager As QUAVOVEXSuperBoxManager = Nothing
                Dim box = OpenSuperBox(controller, spec, item, manager)
                ' A suggested value needs no navigator work, so the value is read straight after
                ' OK with no results handled.
                box.SubItems.OfType(Of ButtonItem)().Single(Function(b) b.Text = "Designation (iii)").RaiseClick()
                ClickOK(manager)
                Return XElement.Parse(spec.GetKeywordByID(item.KeywordID).KeywordValue).Value
            End Function)
        Dim kept = Reopen(spec)
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetSystems().Single())
        strResult &= "|" & XElement.Parse(kept.GetKeywordByID(item.KeywordID).KeywordValue).Value
        kept.Close()
        ' The button text gains a trailing full stop when it is written, and the same text after
        ' reopening shows that the value was saved.
        Assert.True(strResult = "Designation (iii).|Designation (iii).", strResult)
    End Sub

    <Fact>
    Public Sub ContractorsChoiceTickedInTheSuperBoxIsKeptAsTheItemsSelectionMode()
        Dim item As Keyword = Nothing
        Dim spec = NewJob()
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                item = ItemFromLibrary(frm, spec, "Bond")
                Dim manager As QUAVOVEXSuperBoxManager = Nothing
                Dim box = OpenSuperBox(controller, spec, item, manager)
                Dim results As ElteNex.QUAVOVEXSuperBoxResultEventArgs = Nothing
                AddHandler ActiveEditors.GetInstance().SpecificationEditors.Last().HandleSuperBoxSelections, Sub(s, e) results = e
                ' choice is a lambda over box, so once box is reassigned below it finds the button
                ' in the reopened box and not the stale one.
                Dim choice = Function() box.SubItems.OfType(Of ButtonItem)().Single(Function(b) b.Text = "Contractor's choice")
                choice().RaiseClick()
                ClickOK(manager)
                PastTheLicencePing(frm, controller, results)
                ' Reopening the box checks that the stored selection mode is read back as a tick.
                box = OpenSuperBox(controller, spec, item, manager)
                Return spec.GetKeywordByID(item.KeywordID).SelectionMode & "|" & choice().Checked
            End Function)
        Dim kept = Reopen(spec)
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetSystems().Single())
        strResult &= "|" & kept.GetKeywordByID(item.KeywordID).SelectionMode
        ' The reports of contractor's choices and of other special values list it, and the items with none are left out.
        Dim content As New SollaZa.ReportContent With {.AllContent = True}
        For Each report As SollaZa.Reporting.DataProviders.IReportDataProvider In {New SollaZa.Reporting.DataProviders.ContractorsChoiceProvider(), New SollaZa.Reporting.DataProviders.OtherSpecialValuesProvider()}
            ' Each provider's second-level items are flattened to "group: item descriptions"; the
            ' expected text has Bond under Contractor's choice and nothing from the other
            ' provider, hence the trailing "|".
            strResult &= "|" & String.Join(",", report.GetFirstLevelItems(kept, content).SelectMany(Function(f) f.SecondLevelItems.Select(Function(i) f.Title & ": " & i.Title & " " & String.Join(" ", i.Descriptions.Select(Function(d) d.DisplayName)))))
        Next
        kept.Close()
        Assert.True(strResult = "2|True|2|Contractor's choice: Clay facing brickwork Bond|", strResult)
    End Sub

    <Fact>
    Public Sub TheRibbonsSaveWithTheSystemEditorSelectedWritesTheSelectionModeTheSuperBoxSet()
        Dim item As Keyword = Nothing
        Dim spec = NewJob()
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                item = ItemFromLibrary(frm, spec, "Bond")
                Dim manager As QUAVOVEXSuperBoxManager = Nothing
                Dim box = OpenSuperBox(controller, spec, item, manager)
                Dim results As ElteNex.QUAVOVEXSuperBoxResultEventArgs = Nothing
                AddHandler ActiveEditors.GetInstance().SpecificationEditors.Last().HandleSuperBoxSelections, Sub(s, e) results = e
                box.SubItems.OfType(Of ButtonItem)().Single(Function(b) b.Text = "Contractor's choice").RaiseClick()
                ClickOK(manager)
                PastTheLicencePing(frm, controller, results)
                ' RunCommand runs the ribbon's Save while the system editor is the active tab.
                NavigatorJobTests.RunCommand(frm.biSave)
                ' What the Save left unwritten goes, as when the close's question is answered No.
                spec.SaveListManager.DiscardAll()
                Return ""
            End Function)
        Dim kept = Reopen(spec)
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetSystems().Single())
        ' Since DiscardAll dropped everything still queued, a "2" after reopening shows that the
        ' Save itself wrote the selection mode.
        strResult &= kept.GetKeywordByID(item.KeywordID).SelectionMode
        kept.Close()
        Assert.True(strResult = "2", strResult)
    End Sub

    <Fact>
    Public Sub ANewClauseWrittenFromTheSuperBoxComesIntoTheJobUnderTheItem()
        Dim item As Keyword = Nothing
        ' The item is built by hand, with an empty value and no links, so any clause found under
        ' it afterwards comes from the new clause dialog.
        Dim spec = JobWithMortarItem(item)
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                ' The answer is registered before the click that opens the form, so FormAnswers
                ' fills the form when it shows.
                answers.Answer(Of FenneTro.frmNewOMPMClause)(
                    Sub(f)
                        FormAnswers.Find(Of TextBox)(f, "txtClauseTitle").Text = "Lime mortar"
                        FormAnswers.Find(Of NumericUpDown)(f, "nudClauseNumber").Value = 320
                        Dim finish = FormAnswers.Find(Of Button)(f, "btnStep1Finish")
                        ' Finish is enabled only after the form has processed the title and
                        ' number; messages are pumped until then because PerformClick on a
                        ' disabled button does nothing.
                        FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() finish.Enabled)
                        finish.PerformClick()
                    End Sub)
                ' The manager is not needed here, so Nothing goes in for the ByRef argument.
                Dim box = OpenSuperBox(controller, spec, item, Nothing)
                box.SubItems.OfType(Of ButtonItem)().Single(Function(b) b.Text = "New clause...").RaiseClick()
                ' AllAnswered being True confirms that the dialog did show and was filled in.
                Return answers.AllAnswered.ToString()
            End Function)
        ' Number 320 in this work section gives notation 25-10-30/320; only the clause title and
        ' the item's link are compared, so the value's clause names are not checked.
        strResult &= "|" & String.Join("|", Kept(spec, item, "25-10-30/320").Split("|"c).Take(2))
        Assert.True(strResult = "True|Lime mortar|Lime mortar", strResult)
    End Sub

    <Fact>
    Public Sub APreliminariesClauseDuplicatedAndANewOneFromTheWorkSectionEditorComeIntoTheSection()
        Dim spec = NewJob()
        ' The section stands under its group and subgroup in the job's CAWS classification.
        Dim group = ClassificationItem.CreateCAWSGroup(spec, "00", "Preliminaries")
        ' Each level gets its parent's ID before Add, so the group, subgroup, work section and
        ' clause form one chain.
        group.Add(False, Nothing, SaveListItemType.Structural)
        Dim subGroup = ClassificationItem.CreateCAWSSubGroup(spec, "00", "10", "The project generally")
        subGroup.ParentClassificationItemID = group.ClassificationItemID
        subGroup.Add(False, Nothing, SaveListItemType.Structural)
        Dim ws = ClassificationItem.CreateCAWSWorkSection(spec, "00", "10", "10", "Project particulars")
        ws.ParentClassificationItemID = subGroup.ClassificationItemID
        ws.Add(False, Nothing, SaveListItemType.Structural)
        Dim clauseCI = ClassificationItem.CreateCAWSClause(spec, "00", "10", "10", "110")
        clauseCI.ParentClassificationItemID = ws.ClassificationItemID
        clauseCI.Add(False, Nothing, SaveListItemType.Structural)
        Dim clause = PreliminaryEntity.CreateNewEntity(spec)
        clause.Title = "The project"
        clause.GuidanceID = "00_10_10_110"
        clause.PrimaryClassificationItemID = clauseCI.ClassificationItemID
        clause.Add(True, Nothing, SaveListItemType.Structural)
        AddTypeKeyword(spec, clause)
        Dim caws = Classification.GetCAWSClassification(spec)
        ' Every classification item is put under the CAWS classification so that the later lookups
        ' by CAWS notation find the clauses.
        For Each ci In spec.CacheAccessor.Read(Of ClassificationItem)() : ci.ClassificationID = caws.ClassificationID : Next
        spec.SaveListManager.SaveAll(Nothing)
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                ' Two answers for the same form type are used in turn: the duplicate's form gets
                ' 120 Project team and the new clause's form gets 130 Site.
                For Each strAnswer In {"120 Project team", "130 Site"}
                    answers.Answer(Of FenneTro.frmNewClauseWorkSection)(
                        Sub(f)
                            ' The number is the text before the space, and Substring(4) skips
                            ' three digits and the space, so each answer's number must be exactly
                            ' three digits.
                            FormAnswers.Find(Of TextBox)(f, "txtNumber").Text = strAnswer.Split(" "c)(0)
                            FormAnswers.Find(Of TextBox)(f, "txtTitle").Text = strAnswer.Substring(4)
                            FormAnswers.Click(f, "btnOK")
                        End Sub)
                Next
                controller.ShowWorkSectionEditor(New ButtonItem() With {.CommandParameter = ws}, EventArgs.Empty)
                Dim editor = ActiveEditors.GetInstance().SpecificationEditors.Last()
                ' An empty keyword ID selects the clause itself and not an item, which is the
                ' selection the Duplicate command acts on.
                GetType(ucSpecificationEditor).GetMethod("m_objUI_ElementSelected", Flags).
                    Invoke(editor, New Object() {clause.EntityID.ToString(), "", "", ucSpecificationEditor.ValidateActionAcceptType.None, False})
                Dim cmd = DirectCast(editor.biWorkSectionEditorDuplicateClause.Command, Command)
                ' A disabled or missing command returns a message instead of throwing, so the
                ' failure shows in the assertion's text.
                If cmd Is Nothing OrElse Not cmd.Enabled Then Return "Duplicate clause is not enabled"
                cmd.Execute(editor.biWorkSectionEditorDuplicateClause)
                ' A new clause of the section, from the same menu.
                Dim cmdNew = DirectCast(editor.biWorkSectionEditorNewClause.Command, Command)
                If Not cmdNew.Enabled Then Return "New clause is not enabled"
                cmdNew.Execute(editor.biWorkSectionEditorNewClause)
                Return answers.AllAnswered.ToString()
            End Function)
        Dim kept = Reopen(spec)
        ' Each notation must give exactly one entity to match the expected string, so the
        ' duplicate takes the title it was given and leaves the original clause unchanged.
        strResult &= "|" & String.Join(",", {"00-10-10/110", "00-10-10/120", "00-10-10/130"}.SelectMany(Function(n) kept.GetEntitiesByCawsNotation(n)).Select(Function(e) e.CAWSNotation & " " & e.Title))
        kept.Close()
        Assert.True(strResult = "True|00-10-10/110 The project,00-10-10/120 Project team,00-10-10/130 Site", strResult)
    End Sub

End Class
