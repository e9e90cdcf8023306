Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro
Imports QuataLix

''' <summary>
''' The main window's product jobs on an open job, against the server stand-in's manufacturers and
''' products (stubs/QUAVOVEXServices/Data/products.xml): a product added to a clause from the
''' QUAVOVEX Plus panel, and its manufacturer taken off the clause item for a custom one chosen in
''' the editor's super box.
''' </summary>
<Collection("DorvaBex job files")>
Public Class ProductJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    Private Const FLAGS = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Private _clauseID As Guid

    ''' <summary>A job with a wall system and its mortar clause (25-10-30/210), whose first item names the manufacturer.</summary>
    Private Function JobWithMortarClause() As Specification
        NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
        Dim spec = NewJob()
        Dim group = ClassificationItem.CreateCAWSGroup(spec, "25", "Masonry")
        Dim subGroup = ClassificationItem.CreateCAWSSubGroup(spec, "25", "10", "Brick, block and stone")
        Dim ws = ClassificationItem.CreateCAWSWorkSection(spec, "25", "10", "30", "Brick and block walling")
        subGroup.ParentClassificationItemID = group.ClassificationItemID
        ws.ParentClassificationItemID = subGroup.ClassificationItemID
        Dim clauseCI = ClassificationItem.CreateCAWSClause(spec, "25", "10", "30", "210")
        clauseCI.ParentClassificationItemID = ws.ClassificationItemID
        Dim caws = Classification.GetCAWSClassification(spec)
        For Each ci In {group, subGroup, ws, clauseCI}
            ci.ClassificationID = caws.ClassificationID
            ci.Add(False, Nothing, SaveListItemType.Structural)
        Next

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
        _clauseID = clause.EntityID
        AddTypeKeyword(spec, clause)

        Dim systemItem = Keyword.CreateKeyword(spec)
        systemItem.ParentEntityID = system.EntityID
        systemItem.KeywordName = "Mortar"
        systemItem.KeywordValue = "<Txt><RlEnt id=""" & clause.EntityID.ToString() & """ /></Txt>"
        systemItem.KeywordType = Keyword.KeywordTypes.Relational
        systemItem.SortOrder = 1
        systemItem.Add(False, Nothing, SaveListItemType.Structural)
        KeywordLinkInfo.CreateKeywordLinkInfo(systemItem, clause, clause.Title).Add(False, Nothing, SaveListItemType.Structural)
        Entity.SyncLinkEntityToParentSystem(spec, {CType(clause, Entity)}.ToList(), Nothing, True)

        ' The clause's items (Manufacturer, Mix) as the library gives them, of their kinds and types.
        For Each item In New ElteNex.QUAVOVEXOnlineService.ClauseDownloadServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService).
            GetClause("25_10_30_210", "").Keywords
            Dim kw = Keyword.CreateKeyword(spec)
            kw.ParentEntityID = clause.EntityID
            kw.KeywordName = item.KeywordName
            kw.QUAVOVEXKeywordID = item.QUAVOVEXKeywordID
            kw.AuthEnvID = item.AuthEnvID
            kw.KeywordValue = ""
            kw.KeywordType = CType(item.KeywordType.Value, Keyword.KeywordTypes)
            kw.SortOrder = item.SortOrder + 1
            kw.Add(False, Nothing, SaveListItemType.Structural)
        Next
        spec.SaveListManager.SaveAll(Nothing)
        Return spec
    End Function

    Private Shared Function Descendants(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>Opens the item's super box in the system editor's tab, as the page asks for it when the item is clicked.</summary>
    Private Shared Function OpenSuperBox(frm As frmMain, item As Keyword) As QUAVOVEXSuperBoxManager
        Dim editor = Descendants(frm).OfType(Of ucSpecificationEditor)().Single(Function(e) e.Visible)
        GetType(ucSpecificationEditor).GetMethod("m_objUI_ElementSelected", FLAGS).
            Invoke(editor, New Object() {item.ParentEntityID.Value.ToString(), item.KeywordID.ToString(), "", ucSpecificationEditor.ValidateActionAcceptType.None, False})
        GetType(ucSpecificationEditor).GetMethod("m_objUI_ShowSuperbox", FLAGS).Invoke(editor, New Object() {item.KeywordID.ToString(), New Drawing.Rectangle(10, 10, 200, 14)})
        Return CType(GetType(ucSpecificationEditor).GetField("_m_objSuperBoxManager", FLAGS).GetValue(editor), QUAVOVEXSuperBoxManager)
    End Function

    Private Shared Function Box(manager As QUAVOVEXSuperBoxManager) As ButtonItem
        Return CType(GetType(QUAVOVEXSuperBoxManager).GetField("_m_objSuperBox", FLAGS).GetValue(manager), ButtonItem)
    End Function

    ''' <summary>Selects the job navigator's node, as the user clicks it.</summary>
    Private Shared Sub SelectInJob(frm As frmMain, strText As String)
        Dim tree = DirectCast(frm.UcProjectNavigator1.Controls.Find("tvSpec", True).Single(), DevComponents.AdvTree.AdvTree)
        For i = 1 To 3
            For Each n In AllNodes(tree.Nodes).ToList() : n.Expand() : Next
        Next
        tree.SelectedNode = AllNodes(tree.Nodes).First(Function(n) n.Text.Contains(strText))
    End Sub

    Private Shared Function AllNodes(nodes As DevComponents.AdvTree.NodeCollection) As IEnumerable(Of DevComponents.AdvTree.Node)
        Return nodes.Cast(Of DevComponents.AdvTree.Node).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>Lets the window run until the condition holds (at most 20 s).</summary>
    Private Shared Sub Pump(condition As Func(Of Boolean))
        Dim dtEnd = Now.AddSeconds(20)
        Do Until condition() OrElse Now > dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The mortar clause's items that the user sees, with their values' text.</summary>
    Private Shared Function Items(spec As Specification, clauseID As Guid) As String
        Dim clause = spec.GetEntityByID(clauseID)
        Return String.Join("|", clause.GetFirstLevelKeywords().Where(Function(k) k.KeywordStatus = Keyword.KeywordStatuses.Visible).OrderBy(Function(k) k.SortOrder).
                           Select(Function(k) k.KeywordName & If(String.IsNullOrEmpty(k.KeywordValue), "", "=" & XElement.Parse(k.KeywordValue).Value)))
    End Function

    ''' <summary>
    ''' With the QUAVOVEX Plus tab in front, the user selects the clause in the job navigator and adds the
    ''' product from the panel. (The panel's page calls the manager, its browser's scripting object;
    ''' Mono's browser shows no page.)
    ''' </summary>
    Private Shared Sub AddProductFromPanel(frm As frmMain, spec As Specification, clauseID As Guid, strManufacturer As String, strProduct As String)
        frm.QUAVOVEXGuidanceBar.SelectedDockContainerItem = frm.DockContainerItemQUAVOVEXPlus
        SelectInJob(frm, "Mortar")
        Dim browser = Descendants(frm).OfType(Of QUAVOVEXPlusBrowser)().Single()
        CallByName(browser.WebBrowser.ObjectForScripting, "WB_AddProductToSpec", CallType.Method, strManufacturer, strProduct)
        Pump(Function() Items(spec, clauseID).Contains("Product reference"))
    End Sub

    <Fact>
    Public Sub AProductAddedFromThePlusPanelFillsTheSelectedClauseAndIsKept()
        Dim spec = JobWithMortarClause()
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                AddProductFromPanel(frm, spec, _clauseID, "standin-mortars", "SM-101")
                Dim tree = DirectCast(frm.UcProjectNavigator1.Controls.Find("tvSpec", True).Single(), DevComponents.AdvTree.AdvTree)
                Return AllNodes(tree.Nodes).Single(Function(n) n.Text.StartsWith("Mortar")).Text
            End Function)
        Dim kept = _specMan.OpenSpecification(spec.URL)
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetEntityByID(_clauseID))
        strResult &= " / " & kept.GetEntityByID(_clauseID).Title & " / " & Items(kept, _clauseID) & " / " & String.Join(",", kept.GetManufacturers().Select(Function(m) m.ManufacturerName))
        kept.Close()
        Assert.True(strResult = "Mortar - Stand-in Mortars Ltd / Mortar - Stand-in Mortars Ltd / Manufacturer=Stand-in Mortars Ltd|Product reference=General purpose mortar|Mix|Colour / Stand-in Mortars Ltd", strResult)
    End Sub

    <Fact>
    Public Sub ACustomManufacturerChosenInTheSuperBoxTakesTheProductsManufacturerOffTheClause()
        Dim spec = JobWithMortarClause()
        Dim system = spec.GetSystems().Single()
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                AddProductFromPanel(frm, spec, _clauseID, "standin-mortars", "SM-101")
                answers.Answer(Of FenneTro.frmManageManufacturer)(
                    Sub(f)
                        FormAnswers.Find(Of ComboBox)(f, "cboManufacturers").Text = "Brick & Co"
                        FormAnswers.Find(Of TextBox)(f, "txtAddress1").Text = "1 High Street"
                        FormAnswers.Find(Of TextBox)(f, "txtProductRef").Text = "BC-10"
                        FormAnswers.Click(f, "btnOK")
                    End Sub)
                controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = system}, EventArgs.Empty)
                Dim item = spec.CacheAccessor.Read(Of Keyword)().Single(Function(k) k.QUAVOVEXKeywordID = "25_10_30_210_1")
                Dim manager = OpenSuperBox(frm, item)
                Box(manager).SubItems.OfType(Of ButtonItem)().Single(Function(b) b.Text = "Custom manufacturer...").RaiseClick()
                Return answers.AllAnswered.ToString()
            End Function)
        Dim kept = _specMan.OpenSpecification(spec.URL)
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetEntityByID(_clauseID))
        Dim mfr = kept.GetEntityByID(_clauseID).GetFirstLevelKeywords().Single(Function(k) k.QUAVOVEXKeywordID = "25_10_30_210_1")
        strResult = String.Join(" / ", strResult, Items(kept, _clauseID), String.Join(",", mfr.GetManufacturers().Select(Function(m) kept.GetManufacturerByID(m.ManufacturerID, True).ManufacturerName)))
        kept.Close()
        Assert.True(strResult = "True / Manufacturer=Brick & Co|Product reference=BC-10 / Brick & Co", strResult)
    End Sub

End Class
