Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro
Imports QuataLix

''' <summary>
''' The main window's product jobs on an open job, against the server stand-in's manufacturers and
''' products (stubs/QUAVOVEXServices/Data/products.xml): a product added to a clause from the
''' QUAVOVEX Plus panel or from the super box of its Product reference item, its value picked in
''' the super box of the item it brought, and its manufacturer taken off the clause item for a
''' custom one chosen in the editor's super box.
''' </summary>
<Collection("DorvaBex job files")>
Public Class ProductJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' Private instance members of the editor, the super box manager, the super panel and framework
    ''' controls are reached through reflection with these flags.
    ''' </summary>
    Private Const FLAGS = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Set by JobWithMortarClause and read by the test that built the job; xUnit makes a new
    ''' instance for each test, so tests never share it.
    ''' </summary>
    Private _clauseID As Guid

    ''' <summary>A job with a wall system and its mortar clause (25-10-30/210), whose first item names the manufacturer.</summary>
    Private Function JobWithMortarClause() As Specification
        NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
        Dim spec = NewJob()
        ' Builds the CAWS chain of group, sub-group, work section and clause from the codes 25,
        ' 10, 30 and 210, and the lines below link each one to the one above it through
        ' ParentClassificationItemID.
        Dim group = ClassificationItem.CreateCAWSGroup(spec, "25", "Masonry")
        Dim subGroup = ClassificationItem.CreateCAWSSubGroup(spec, "25", "10", "Brick, block and stone")
        Dim ws = ClassificationItem.CreateCAWSWorkSection(spec, "25", "10", "30", "Brick and block walling")
        subGroup.ParentClassificationItemID = group.ClassificationItemID
        ws.ParentClassificationItemID = subGroup.ClassificationItemID
        Dim clauseCI = ClassificationItem.CreateCAWSClause(spec, "25", "10", "30", "210")
        clauseCI.ParentClassificationItemID = ws.ClassificationItemID
        Dim caws = Classification.GetCAWSClassification(spec)
        ' All four join the job's CAWS classification before they are added, in chain order.
        For Each ci In {group, subGroup, ws, clauseCI}
            ci.ClassificationID = caws.ClassificationID
            ci.Add(False, Nothing, SaveListItemType.Structural)
        Next

        ' The system is filed under the work section, and its GuidanceID joins the same codes with
        ' underscores.
        Dim system = SystemEntity.CreateNewEntity(spec)
        system.Title = "Brick wall system"
        system.GuidanceID = "25_10_30_05"
        system.PrimaryClassificationItemID = ws.ClassificationItemID
        system.Add(True, Nothing, SaveListItemType.Structural)
        AddTypeKeyword(spec, system)

        Dim clause = SystemPerformanceEntity.CreateNewEntity(spec)
        clause.Title = "Mortar"
        clause.GuidanceID = "25_10_30_210"
        clause.PrimaryClassificationItemID = clauseCI.ClassificationItemID
        clause.Add(True, Nothing, SaveListItemType.Structural)
        ' Kept for the tests, which find the clause again by this ID both in the open job and in
        ' the job reopened from its file.
        _clauseID = clause.EntityID
        AddTypeKeyword(spec, clause)

        Dim systemItem = Keyword.CreateKeyword(spec)
        systemItem.ParentEntityID = system.EntityID
        systemItem.KeywordName = "Mortar"
        ' The value holds an RlEnt element carrying the clause's EntityID, which, together with
        ' the Relational type, makes this system item refer to the clause.
        systemItem.KeywordValue = "<Txt><RlEnt id=""" & clause.EntityID.ToString() & """ /></Txt>"
        systemItem.KeywordType = Keyword.KeywordTypes.Relational
        systemItem.SortOrder = 1
        systemItem.Add(False, Nothing, SaveListItemType.Structural)
        KeywordLinkInfo.CreateKeywordLinkInfo(systemItem, clause, clause.Title).Add(False, Nothing, SaveListItemType.Structural)
        Entity.SyncLinkEntityToParentSystem(spec, {CType(clause, Entity)}.ToList(), Nothing, True)

        ' The clause's items (Manufacturer, Mix) as the library gives them, of their kinds and types.
        For Each item In New ElteNex.QUAVOVEXOnlineService.ClauseDownloadServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService).
            GetClause("25_10_30_210", "").Keywords
            ' For each item the clause service returns for 25_10_30_210, a keyword with the same
            ' name, library IDs and type is made under the clause, with an empty value.
            Dim kw = Keyword.CreateKeyword(spec)
            kw.ParentEntityID = clause.EntityID
            kw.KeywordName = item.KeywordName
            kw.QUAVOVEXKeywordID = item.QUAVOVEXKeywordID
            kw.AuthEnvID = item.AuthEnvID
            kw.KeywordValue = ""
            ' KeywordType.Value throws when an item comes without a type, and the number is cast
            ' to the local enum.
            kw.KeywordType = CType(item.KeywordType.Value, Keyword.KeywordTypes)
            kw.SortOrder = item.SortOrder + 1
            kw.Add(False, Nothing, SaveListItemType.Structural)
        Next
        ' Saved so that spec.URL holds the whole job when the tests reopen it.
        spec.SaveListManager.SaveAll(Nothing)
        Return spec
    End Function

    Private Shared Function Descendants(c As Control) As IEnumerable(Of Control)
        ' Walks depth-first, giving each control followed by all of its descendants: a form
        ' holding a panel with one button gives the panel, then the button.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>Opens the item's super box in the system editor's tab, as the page asks for it when the item is clicked.</summary>
    Private Shared Function OpenSuperBox(frm As frmMain, item As Keyword) As QUAVOVEXSuperBoxManager
        ' Single fails unless exactly one editor is visible.
        Dim editor = Descendants(frm).OfType(Of ucSpecificationEditor)().Single(Function(e) e.Visible)
        ' The two private handlers are called in the order the page raises them: first the item is
        ' selected by its entity and keyword IDs, then its super box is shown at a fixed
        ' rectangle.
        GetType(ucSpecificationEditor).GetMethod("m_objUI_ElementSelected", FLAGS).
            Invoke(editor, New Object() {item.ParentEntityID.Value.ToString(), item.KeywordID.ToString(), "", ucSpecificationEditor.ValidateActionAcceptType.None, False})
        GetType(ucSpecificationEditor).GetMethod("m_objUI_ShowSuperbox", FLAGS).Invoke(editor, New Object() {item.KeywordID.ToString(), New Drawing.Rectangle(10, 10, 200, 14)})
        ' The editor's private manager field is read after the show call, and that manager is what
        ' the tests drive.
        Return CType(GetType(ucSpecificationEditor).GetField("_m_objSuperBoxManager", FLAGS).GetValue(editor), QUAVOVEXSuperBoxManager)
    End Function

    Private Shared Function Box(manager As QUAVOVEXSuperBoxManager) As ButtonItem
        ' The manager's private ButtonItem, whose SubItems are the entries the box offers.
        Return CType(GetType(QUAVOVEXSuperBoxManager).GetField("_m_objSuperBox", FLAGS).GetValue(manager), ButtonItem)
    End Function

    ''' <summary>Selects the job navigator's node, as the user clicks it.</summary>
    Private Shared Sub SelectInJob(frm As frmMain, strText As String)
        ' Find searches the navigator's nested controls for the tree by name, and Single fails if
        ' there is not exactly one.
        Dim tree = DirectCast(frm.UcProjectNavigator1.Controls.Find("tvSpec", True).Single(), DevComponents.AdvTree.AdvTree)
        For i = 1 To 3
            ' ToList takes a snapshot, so expanding, which may add child nodes, does not change
            ' the sequence being walked; each pass can reach nodes one level deeper, so three
            ' passes open three levels.
            For Each n In AllNodes(tree.Nodes).ToList() : n.Expand() : Next
        Next
        ' Takes the first node in depth-first order whose text contains strText, and First throws
        ' if none matches.
        tree.SelectedNode = AllNodes(tree.Nodes).First(Function(n) n.Text.Contains(strText))
    End Sub

    Private Shared Function AllNodes(nodes As DevComponents.AdvTree.NodeCollection) As IEnumerable(Of DevComponents.AdvTree.Node)
        ' Uses the same depth-first order as Descendants: each node, then all the nodes below it.
        Return nodes.Cast(Of DevComponents.AdvTree.Node).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>Lets the window run until the condition holds (at most 20 s).</summary>
    Private Shared Sub Pump(condition As Func(Of Boolean))
        ' Times out without failing; the caller's later checks fail instead, with what was shown.
        Dim dtEnd = Now.AddSeconds(20)
        Do Until condition() OrElse Now > dtEnd
            ' DoEvents runs the window's queued messages on this thread, so work the UI posts can
            ' finish while the test waits.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The mortar clause's items that the user sees, with their values' text.</summary>
    Private Shared Function Items(spec As Specification, clauseID As Guid) As String
        Dim clause = spec.GetEntityByID(clauseID)
        ' Only visible first-level items are taken, in SortOrder, each as its name plus "=" and
        ' the text of its value XML when it has one: a Mix item with <Txt>1:1:6</Txt> gives
        ' "Mix=1:1:6", an empty Colour item gives "Colour", and the parts are joined with "|".
        Return String.Join("|", clause.GetFirstLevelKeywords().Where(Function(k) k.KeywordStatus = Keyword.KeywordStatuses.Visible).OrderBy(Function(k) k.SortOrder).
                           Select(Function(k) k.KeywordName & If(String.IsNullOrEmpty(k.KeywordValue), "", "=" & XElement.Parse(k.KeywordValue).Value)))
    End Function

    ''' <summary>
    ''' With the QUAVOVEX Plus tab in front, the user selects the clause in the job navigator, double-clicks
    ''' the product in the panel's list of the clause's products, and adds it from the product's page. (The
    ''' page calls the manager, its browser's scripting object, with the product's manufacturer and ID;
    ''' Mono's browser shows no page.) Gives the list as it was shown.
    ''' </summary>
    Private Shared Function AddProductFromPanel(frm As frmMain, spec As Specification, clauseID As Guid, strProduct As String) As String
        ' The Plus tab goes to the front first, so that selecting the clause fills the panel's
        ' list.
        frm.QUAVOVEXGuidanceBar.SelectedDockContainerItem = frm.DockContainerItemQUAVOVEXPlus
        SelectInJob(frm, "Mortar")
        Dim list = frm.lstQUAVOVEXPlus
        ' Waits up to 20 s for the list; an empty list then fails at Single below.
        Pump(Function() list.Items.Count > 0)
        ' Read before the double-click, as "product by manufacturer" taken from the first two
        ' columns.
        Dim strList = String.Join(",", list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " by " & i.SubItems(1).Text))
        Dim item = list.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = strProduct)
        item.Selected = True
        ' OnMouseDoubleClick is protected, so it is called through reflection to raise the list's
        ' double-click with a left-button, two-click event.
        GetType(Control).GetMethod("OnMouseDoubleClick", FLAGS).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
        Dim browser = Descendants(frm).OfType(Of QUAVOVEXPlusBrowser)().Single()
        ' When the list stays visible or the browser stays hidden, the product's page was not
        ' shown; the note then makes the test's expected string fail with the reason.
        If list.Visible OrElse Not browser.WebBrowser.Visible Then Return strList & " (the product's page was not shown)"
        ' The Tag is split at its first underscore only, so "abc_def_1" gives "abc" and "def_1",
        ' the two arguments the page would pass.
        Dim arrIDs = CStr(item.Tag).Split({"_"c}, 2)
        ' CallByName calls the scripting object's method late-bound, as the page's script would.
        CallByName(browser.WebBrowser.ObjectForScripting, "WB_AddProductToSpec", CallType.Method, arrIDs(0), arrIDs(1))
        ' Waits until the clause shows the Product reference item that the add brings.
        Pump(Function() Items(spec, clauseID).Contains("Product reference"))
        Return strList
    End Function

    ''' <summary>The stats the stand-in has kept, as "identifier ris page".</summary>
    Private Shared Function KeptStats() As List(Of String)
        Dim ns As XNamespace = "urn:quavovex-services-stand-in"
        ' The store file may not exist before any stat is kept, and the count is then 0.
        If Not File.Exists(StandInServer.StoreFile) Then Return New List(Of String)
        ' Each ManufacturerStat gives its UniqueIdentifier, Ris and PageType texts joined by
        ' spaces, such as "sm-204 1 ProductAddDDL"; Element(...).Value throws if one of them is
        ' missing.
        Return XDocument.Load(StandInServer.StoreFile).Descendants(ns + "ManufacturerStat").Select(Function(s) String.Join(" ", {"UniqueIdentifier", "Ris", "PageType"}.Select(Function(n) s.Element(ns + n).Value))).ToList()
    End Function

    <Fact>
    Public Sub AProductAddedFromThePlusPanelFillsTheSelectedClauseAndIsKept()
        Dim spec = JobWithMortarClause()
        ' The count is taken before the job runs, so Skip below leaves only the stats this test's
        ' actions kept.
        Dim intStats = KeptStats().Count
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                Dim strList = AddProductFromPanel(frm, spec, _clauseID, "General purpose mortar")
                Dim tree = DirectCast(frm.UcProjectNavigator1.Controls.Find("tvSpec", True).Single(), DevComponents.AdvTree.AdvTree)
                ' The navigator's Mortar node text after the add, which the assert expects to
                ' carry the manufacturer's name.
                Return strList & " / " & AllNodes(tree.Nodes).Single(Function(n) n.Text.StartsWith("Mortar")).Text
            End Function)
        ' A second open of the job's file shows what was kept, apart from the window's open copy.
        Dim kept = _specMan.OpenSpecification(spec.URL)
        ' The clause is loaded into the reopened job's cache, which the Read of suggested values
        ' below draws on.
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetEntityByID(_clauseID))
        ' The product's values, offered for the items it brought.
        Dim offered = kept.CacheAccessor.Read(Of LocalSuggestedValue)().Select(Function(v) kept.GetKeywordByID(v.KeywordID)).
            Select(Function(k) k.KeywordName & ":" & k.GetLocalSuggestedValues(LocalSuggestedValue.LocalSuggestedValueTypes.FromQUAVOVEXPlus)?.SuggestedValuesXML.Value).OrderBy(Function(x) x)
        ' All parts go into one string so a failing assert shows every part at once; the stats are
        ' only those kept after intStats.
        strResult &= " / " & kept.GetEntityByID(_clauseID).Title & " / " & Items(kept, _clauseID) & " / " & String.Join(",", kept.GetManufacturers().Select(Function(m) m.ManufacturerName)) & " / " & String.Join(" ", offered) &
            " / " & String.Join(",", KeptStats().Skip(intStats))
        kept.Close()
        Assert.True(strResult = "General purpose mortar by Stand-in Mortars Ltd,Coloured mortar by Stand-in Mortars Ltd / Mortar - Stand-in Mortars Ltd / Mortar - Stand-in Mortars Ltd / " &
                    "Manufacturer=Stand-in Mortars Ltd|Product reference=General purpose mortar|Mix|Colour / Stand-in Mortars Ltd / Colour:Natural Mix:1:1:6 / SM-101_Add 1 ProductAdd", strResult)
    End Sub

    ''' <summary>Ticks the super box's button of that text and clicks OK; the results go past the licence ping to the job.</summary>
    Private Shared Sub PickInSuperBox(frm As frmMain, controller As QUAVOVEXFatController, manager As QUAVOVEXSuperBoxManager, strText As String)
        Dim results As ElteNex.QUAVOVEXSuperBoxResultEventArgs = Nothing
        ' The handler on the last opened editor keeps the event args of the selection, which
        ' PastTheLicencePing is given after OK.
        AddHandler ActiveEditors.GetInstance().SpecificationEditors.Last().HandleSuperBoxSelections, Sub(s, e) results = e
        ' Single fails unless exactly one button has that text.
        Box(manager).SubItems.OfType(Of ButtonItem)().Single(Function(b) b.Text = strText).RaiseClick()
        SuperBoxJobTests.ClickOK(manager)
        SuperBoxJobTests.PastTheLicencePing(frm, controller, results)
    End Sub

    <Fact>
    Public Sub AProductPickedInTheSuperBoxOfTheProductReferenceItemFillsTheClauseAndItsStatIsKept()
        Dim spec = JobWithMortarClause()
        Dim intStats = KeptStats().Count
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                ' A ButtonItem carrying the job's only system as its CommandParameter opens that
                ' system's editor.
                controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = spec.GetSystems().Single()}, EventArgs.Empty)
                ' The manufacturer item is found by its library keyword ID.
                Dim mfr = spec.GetEntityByID(_clauseID).GetFirstLevelKeywords().Single(Function(k) k.QUAVOVEXKeywordID = "25_10_30_210_1")
                PickInSuperBox(frm, controller, OpenSuperBox(frm, mfr), "Stand-in Mortars Ltd")
                ' Single below fails unless a Product reference item exists once the manufacturer
                ' has been picked and saved.
                NavigatorJobTests.Press(frm.biSaveAll)
                Dim prodRef = spec.GetEntityByID(_clauseID).GetFirstLevelKeywords().Single(Function(k) k.KeywordName = "Product reference")
                Dim manager = OpenSuperBox(frm, prodRef)
                ' Only entries tagged QUAVOVEXPlusProducRefItemTag are products, and the expected
                ' list holds both of the manufacturer's products.
                Dim strOffered = String.Join(",", Box(manager).SubItems.OfType(Of ButtonItem)().Where(Function(b) TypeOf b.Tag Is QUAVOVEXPlusProducRefItemTag).Select(Function(b) b.Text))
                PickInSuperBox(frm, controller, manager, "Coloured mortar")
                ' The open job shows the product picked after the Save.
                Return strOffered & " / " & Items(spec, _clauseID)
            End Function)
        ' (Mono's browser gives the open editor no page, so each item the job adds meets a box as the editor adds its row.)
        strResult = Text.RegularExpressions.Regex.Replace(strResult, " message: System\.NullReferenceException[^\n]*\n\s*at QuataLix\.clsUIManager\.AddKeywordItem [^\n]*?:0 ?", "")
        ' The kept job is checked as in the panel test: its items, the offered values, and the
        ' stats kept after intStats.
        Dim kept = _specMan.OpenSpecification(spec.URL)
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetEntityByID(_clauseID))
        Dim offered = kept.CacheAccessor.Read(Of LocalSuggestedValue)().Select(Function(v) kept.GetKeywordByID(v.KeywordID)).
            Select(Function(k) k.KeywordName & ":" & k.GetLocalSuggestedValues(LocalSuggestedValue.LocalSuggestedValueTypes.FromQUAVOVEXPlus)?.SuggestedValuesXML.Value).OrderBy(Function(x) x)
        strResult &= " / " & Items(kept, _clauseID) & " / " & String.Join(" ", offered) & " / " & String.Join(",", KeptStats().Skip(intStats))
        kept.Close()
        ' Two stats are expected, one for the manufacturer pick and one for the product pick, both
        ' with DDL page types.
        Assert.True(strResult = "General purpose mortar,Coloured mortar / Manufacturer=Stand-in Mortars Ltd|Product reference=Coloured mortar|Mix|Colour / Manufacturer=Stand-in Mortars Ltd|Product reference=Coloured mortar|Mix|Colour / Colour:Buff Mix:1:½:4½ / " &
                    "standin-mortars_ManuAdd 1 ManAddDDL,sm-204 1 ProductAddDDL", strResult)
    End Sub

    <Fact>
    Public Sub ACustomManufacturerChosenInTheSuperBoxTakesTheProductsManufacturerOffTheClause()
        Dim spec = JobWithMortarClause()
        ' Fetched before the window runs; Single fails unless the job holds exactly one system.
        Dim system = spec.GetSystems().Single()
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                AddProductFromPanel(frm, spec, _clauseID, "General purpose mortar")
                ' Registered before the custom manufacturer entry is clicked, so the form that
                ' entry opens is filled in and accepted with OK.
                answers.Answer(Of FenneTro.frmManageManufacturer)(
                    Sub(f)
                        FormAnswers.Find(Of ComboBox)(f, "cboManufacturers").Text = "Brick & Co"
                        FormAnswers.Find(Of TextBox)(f, "txtAddress1").Text = "1 High Street"
                        FormAnswers.Find(Of TextBox)(f, "txtProductRef").Text = "BC-10"
                        FormAnswers.Click(f, "btnOK")
                    End Sub)
                controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = system}, EventArgs.Empty)
                ' Read from the open job's cache by the manufacturer item's library keyword ID.
                Dim item = spec.CacheAccessor.Read(Of Keyword)().Single(Function(k) k.QUAVOVEXKeywordID = "25_10_30_210_1")
                Dim manager = OpenSuperBox(frm, item)
                ' Clicking this entry opens frmManageManufacturer, which the answer above fills
                ' in.
                Box(manager).SubItems.OfType(Of ButtonItem)().Single(Function(b) b.Text = "Custom manufacturer...").RaiseClick()
                ' The item's manufacturer link, as the editor's stylesheet writes it into the page, opens the super panel, whose Edit edits the manufacturer.
                Dim editor = Descendants(frm).OfType(Of ucSpecificationEditor)().Single(Function(e) e.Visible)
                ' The private TransformDefaultValue turns the item's value XML into the page's
                ' HTML, and the regex takes the id and href of the first link of class Man.
                Dim strHtml = CStr(GetType(ucSpecificationEditor).GetMethod("TransformDefaultValue", FLAGS).Invoke(editor, {XElement.Parse(spec.GetKeywordByID(item.KeywordID).KeywordValue)}))
                Dim link = Text.RegularExpressions.Regex.Match(strHtml, "<a id=""([^""]*)"" class=""Man"" href=""([^""]*)""")
                ' The href is HTML-decoded because the page escapes an ampersand as &amp;, and the
                ' name it carries may hold one.
                GetType(ucSpecificationEditor).GetMethod("m_objUI_ShowSuperPanel", FLAGS).Invoke(editor, New Object() {link.Groups(1).Value, item.KeywordID.ToString(),
                    Net.WebUtility.HtmlDecode(link.Groups(2).Value), "Brick & Co", New Drawing.Rectangle(10, 10, 50, 12), False, False})
                ' SingleOrDefault gives Nothing when no panel is visible, and the test then fails
                ' showing the link it tried.
                Dim panel = Application.OpenForms.OfType(Of frmSuperPanel)().SingleOrDefault(Function(f) f.Visible)
                If panel Is Nothing Then Return "no super panel for " & link.Value
                ' A second answer, for the form that the panel's Edit link opens, changes the
                ' address and accepts.
                answers.Answer(Of FenneTro.frmManageManufacturer)(Sub(f)
                                                                     FormAnswers.Find(Of TextBox)(f, "txtAddress1").Text = "2 Low Street"
                                                                     FormAnswers.Click(f, "btnOK")
                                                                 End Sub)
                ' The panel's private link handler is called with the CustomManEdit link and the
                ' href read from the panel's own markup, as a click on Edit would do.
                GetType(frmSuperPanel).GetMethod("PanelEx1_MarkupLinkClick", FLAGS).Invoke(panel, {panel,
                    New MarkupLinkClickEventArgs("CustomManEdit", Text.RegularExpressions.Regex.Match(panel.LabelText, "href=""([^""]*)"" name=""CustomManEdit""").Groups(1).Value)})
                ' Each run of tags, with the white space around it, becomes one space, so "A<br/>
                ' <i>B</i>" gives "A B ".
                Return answers.AllAnswered & " / " & Text.RegularExpressions.Regex.Replace(panel.LabelText, "(\s*<[^>]*>\s*)+", " ")
            End Function)
        Dim kept = _specMan.OpenSpecification(spec.URL)
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetEntityByID(_clauseID))
        Dim mfr = kept.GetEntityByID(_clauseID).GetFirstLevelKeywords().Single(Function(k) k.QUAVOVEXKeywordID = "25_10_30_210_1")
        ' Each manufacturer linked to the item is looked up by ID in the kept job and shown as its
        ' name and first address line.
        strResult = String.Join(" / ", strResult, Items(kept, _clauseID), String.Join(",", mfr.GetManufacturers().Select(Function(m) kept.GetManufacturerByID(m.ManufacturerID, True)).Select(Function(m) m.ManufacturerName & ", " & m.AddressLine01)))
        kept.Close()
        ' The panel text keeps the name HTML-escaped, the visible items no longer include Mix and
        ' Colour, and the address is the one set through Edit.
        Assert.True(strResult = "True / Brick &amp; Co - Edit 1 High Street / Manufacturer=Brick & Co|Product reference=BC-10 / Brick & Co, 2 Low Street", strResult)
    End Sub

    <Fact>
    Public Sub AProductsValuePickedInTheSuperBoxOfItsItemIsWrittenToTheItem()
        Dim spec = JobWithMortarClause()
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                AddProductFromPanel(frm, spec, _clauseID, "General purpose mortar")
                controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = spec.GetSystems().Single()}, EventArgs.Empty)
                ' Filtered to the visible Mix, because Single would fail if more than one item had
                ' that name.
                Dim mix = spec.GetEntityByID(_clauseID).GetFirstLevelKeywords().Single(Function(k) k.KeywordName = "Mix" AndAlso k.KeywordStatus = Keyword.KeywordStatuses.Visible)
                Dim manager = OpenSuperBox(frm, mix)
                ' The first two entries are the Plus heading and then the product's first value.
                Dim strOffered = String.Join(",", Box(manager).SubItems.Cast(Of BaseItem)().Take(2).Select(Function(b) b.Text))
                ' Picking the value and clicking OK writes it to the item, which the expected text
                ' shows as "1:1:6.".
                Box(manager).SubItems.OfType(Of ButtonItem)().Single(Function(b) b.Text = "1:1:6").RaiseClick()
                SuperBoxJobTests.ClickOK(manager)
                Return strOffered & " / " & Items(spec, _clauseID)
            End Function)
        Assert.True(strResult = "<b>From QUAVOVEX Plus</b>,1:1:6 / Manufacturer=Stand-in Mortars Ltd|Product reference=General purpose mortar|Mix=1:1:6.|Colour", strResult)
    End Sub

End Class
