Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports ElteNex.QUAVOVEXOnlineService
Imports LorneTro
Imports NorleZo

''' <summary>
''' The main window's office-master and office-value jobs on an open job, run as the navigators and
''' the ribbon run them, against the office-master store of the servers' stand-in.
''' </summary>
<Collection("DorvaBex job files")>
Public Class OfficeMasterJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    Private Shared Function Client() As OfficeMastersClient
        Return New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
    End Function

    ''' <summary>
    ''' The user signs in again with a licence whose seat holds the office-master permissions: as the
    ''' licensing manager does at sign-in, its permissions are taken before the sign-in completes.
    ''' </summary>
    Private Shared Sub SignInWithOfficeMasters(controller As QUAVOVEXFatController)
        Dim objLicence = FenneTroTests.LibraryNavigatorTests.Licence()
        objLicence.CurrentUser.Permissions = PermissionsManager.Actions.OfficeMaster Or PermissionsManager.Actions.UpdateOfficeMasters
        PermissionsManager.SharedManager.UpdateUserPermissions(objLicence.CurrentUser.Permissions)
        controller.LoginComplete(objLicence)
    End Sub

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

    ''' <summary>A menu item of a navigator or dialog (its own field), clicked as the user clicks it: through its command where it has one.</summary>
    Private Shared Sub RunItem(owner As Control, strItem As String)
        Dim item = DirectCast(owner.GetType().GetField("_" & strItem, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(owner), ButtonItem)
        Dim cmd = DirectCast(item.Command, Command)
        If cmd Is Nothing Then
            Press(item)
        ElseIf cmd.Enabled Then
            cmd.Execute(item)
        Else
            Throw New InvalidOperationException(strItem & " is disabled")
        End If
    End Sub

    Private Shared Sub Press(item As ButtonItem)
        NavigatorJobTests.Press(item)
    End Sub

    ''' <summary>The job's work section stands under its group and subgroup in the job's CAWS classification, as the navigator lists it.</summary>
    Private Function JobWithRoofSection(ByRef clause As Entity) As Specification
        Dim spec = NewJob()
        clause = AddSystemWithClause(spec)
        Dim ws = spec.GetClassificationItemByNotation("A_B_C")
        Dim group = ClassificationItem.CreateCAWSGroup(spec, "A", "Walls")
        Dim subGroup = ClassificationItem.CreateCAWSSubGroup(spec, "A", "B", "External walls")
        subGroup.ParentClassificationItemID = group.ClassificationItemID
        ws.ParentClassificationItemID = subGroup.ClassificationItemID
        group.Add(False, Nothing, SaveListItemType.Structural)
        subGroup.Add(False, Nothing, SaveListItemType.Structural)
        Dim caws = Classification.GetCAWSClassification(spec)
        For Each ci In spec.CacheAccessor.Read(Of ClassificationItem)() : ci.ClassificationID = caws.ClassificationID : Next
        spec.SaveListManager.SaveAll(Nothing)
        Return spec
    End Function

    ''' <summary>The store's office masters at a classification and number: "title draft" or "title published".</summary>
    Private Shared Function Stored(strClassification As String, strNumber As String) As String
        Return String.Join(",", Client().GetDuplicateOMLites(strClassification, strNumber, "").Select(Function(o) o._Title & If(o._IsDraft, " draft", " published")))
    End Function

    Private Shared Sub ClearStore(strClassification As String, strNumber As String)
        ' (A run that stopped half way may have left its office master in the shared stand-in.)
        For Each leftover In Client().GetDuplicateOMLites(strClassification, strNumber, "")
            Client().DeleteDraftOfficeMaster(leftover._OfficeMaster_ID, False, "")
            Client().DeletePublishedOfficeMaster(leftover._OfficeMaster_ID, False, True, "")
        Next
    End Sub

    ''' <summary>Expands a navigator's node and waits for the child that the service gives.</summary>
    Private Shared Function Open(node As DevComponents.AdvTree.Node, strChild As String) As DevComponents.AdvTree.Node
        node.Expand()
        FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() node.Nodes.Cast(Of DevComponents.AdvTree.Node).Any(Function(n) n.Text.Contains(strChild)))
        Return node.Nodes.Cast(Of DevComponents.AdvTree.Node).First(Function(n) n.Text.Contains(strChild))
    End Function

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' The tag dialog answered as the user does once it lists the practice's tags: the tags it shows checked and the
    ''' new ones are in its text (Mono's list view raises no ItemChecked for items added checked, so they are typed).
    ''' </summary>
    Private Shared Sub AnswerTags(f As SyvoNo.frmOMClauseTag, strNew As String, lstSeen As List(Of String))
        FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() Not FormAnswers.Find(Of Control)(f, "CircularProgress1").Visible)
        Dim checked = FormAnswers.Find(Of ListView)(f, "lvValues").Items.Cast(Of ListViewItem).Where(Function(i) i.Checked).Select(Function(i) i.Text).ToList()
        lstSeen.Add(String.Join(";", checked))
        FormAnswers.Find(Of Control)(f, "tbTag").Text = String.Join("; ", checked.Concat({strNew}))
        FormAnswers.Click(f, "btnOK")
    End Sub

    Private Shared Function StoredTags(strClassification As String, strNumber As String) As String
        Return String.Join(";", Client().GetDuplicateOMLites(strClassification, strNumber, "").Single()._Tags.Select(Function(t) t._Tag).OrderBy(Function(t) t))
    End Function

    <Fact>
    Public Sub ALibraryClauseOfTheJobAddedToOfficeMastersIsPublishedMarkedInTheJobListedInTheLibraryAndOpensFromIt()
        Dim spec = NewJob()
        ClearStore("25-10-30", "110")
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                SignInWithOfficeMasters(controller)
                NavigatorJobTests.AddMasonrySystem(frm)
                Dim lstSeen As New List(Of String)
                ' The clause is tagged in the add dialog (its tag dialog is answered from the dialog's own loop: answers are not nested).
                answers.Answer(Of SyvoNo.frmAddOfficeMasterFromJob)(
                    Sub(f) f.BeginInvoke(Sub()
                                             FormAnswers.Find(Of ListView)(f, "ListViewEx1").Items(0).Selected = True
                                             FormAnswers.Click(f, "btnAddTags")
                                             FormAnswers.Click(f, "btnOK")
                                         End Sub))
                answers.Answer(Of SyvoNo.frmOMClauseTag)(Sub(f) AnswerTags(f, "i-quay; i-brick", lstSeen))
                SelectInJob(frm, "Clay facing brickwork")
                RunItem(frm.UcProjectNavigator1, "btnAddToOfficeMaster")
                ' The library navigator lists the office master in its work section, and it opens from there.
                Dim isOM = Function(n As DevComponents.AdvTree.Node) n.Text.StartsWith("Clay facing brickwork") AndAlso If(TryCast(n.Tag, FenneTro.QUAVOVEXNavigatorNodeTag)?.IsOfficeMaster, False)
                Dim inSection = Function() NavigatorJobTests.InLibrary(frm, "Masonry", "Brick, block and stone", "Brick and block walling").Nodes.Cast(Of DevComponents.AdvTree.Node)
                FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() inSection().Any(isOM))
                Dim om = inSection().Single(isOM)
                om.TreeControl.SelectedNode = om
                RunItem(frm.UcQUAVOVEXNavigator1, "biQUAVOVEXNavigatorOpenOfficeMaster")
                Dim strOpened = OfficeMastersManager.IsOfficeMasterEditorOpen & " " & controller.GetAllDockTabs().Last().Text
                ' Tagged from its editor (the page's tag link, which Mono's browser, loading no page, does not show), then unlocked.
                Dim editor = AllControls(frm).OfType(Of SyvoNo.ucOfficeMasterEditor).Single()
                answers.Answer(Of SyvoNo.frmOMClauseTag)(Sub(f) AnswerTags(f, "i-harbour", lstSeen))
                DirectCast(GetType(SyvoNo.ucOfficeMasterEditor).GetField("_m_objUI", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(editor), SyvoNo.clsUIManager).
                    WB_OMTagEdit("Tag_" & DirectCast(om.Tag, FenneTro.QUAVOVEXNavigatorNodeTag).ClauseID.ToString())
                Dim strTagged = Stored("25-10-30", "110") & " " & StoredTags("25-10-30", "110")
                DirectCast(editor.Controls.Find("btnOMUnlock", True).Single(), Button).PerformClick()
                Dim strUnlocked = Stored("25-10-30", "110") & " " & StoredTags("25-10-30", "110") & " " & editor.IsPublished()
                controller.CloseOfficeMasterEditor()
                Return String.Join("|", answers.AllAnswered, om.Text, strOpened, String.Join(",", lstSeen), strTagged, strUnlocked)
            End Function)
        ClearStore("25-10-30", "110") ' (the library lists the office masters the store holds)
        ' The job keeps its clause as the office master's copy.
        Dim kept = Reopen(spec)
        strResult &= "|" & (kept.GetSystems().Single().OfficeMasterID IsNot Nothing)
        kept.Close()
        Assert.True(strResult = "True|Clay facing brickwork (25-10-30/110)<b> - i-brick; i-quay;</b>|True Clay facing brickwork|,i-brick;i-quay|" &
                    "Clay facing brickwork published i-brick;i-harbour;i-quay|Clay facing brickwork draft i-brick;i-harbour;i-quay False|True", strResult)
    End Sub

    ''' <summary>The job's clause made an office master, edited in its editor and published, comes into the job with its items once.</summary>
    <Fact>
    Public Sub AnEditedOfficeMasterOfAJobClauseIsAddedToAJobWithItsItemsOnce()
        Dim spec = NewJob()
        ClearStore("25-10-30", "110")
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                SignInWithOfficeMasters(controller)
                NavigatorJobTests.AddMasonrySystem(frm)
                answers.Answer(Of SyvoNo.frmAddOfficeMasterFromJob)(
                    Sub(f) f.BeginInvoke(Sub()
                                             FormAnswers.Find(Of ListView)(f, "ListViewEx1").Items(0).Selected = True
                                             FormAnswers.Click(f, "btnOK")
                                         End Sub))
                SelectInJob(frm, "Clay facing brickwork")
                RunItem(frm.UcProjectNavigator1, "btnAddToOfficeMaster")
                Dim isOM = Function(n As DevComponents.AdvTree.Node) If(TryCast(n.Tag, FenneTro.QUAVOVEXNavigatorNodeTag)?.IsOfficeMaster, False)
                Dim inSection = Function() NavigatorJobTests.InLibrary(frm, "Masonry", "Brick, block and stone", "Brick and block walling").Nodes.Cast(Of DevComponents.AdvTree.Node)
                FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() inSection().Any(isOM))
                Dim om = inSection().Single(isOM)
                om.TreeControl.SelectedNode = om
                RunItem(frm.UcQUAVOVEXNavigator1, "biQUAVOVEXNavigatorOpenOfficeMaster")
                ' Unlocked, its title and bricks edited (where the page hands its edits on), saved and published.
                Dim editor = AllControls(frm).OfType(Of SyvoNo.ucOfficeMasterEditor).Single()
                DirectCast(editor.Controls.Find("btnOMUnlock", True).Single(), Button).PerformClick()
                Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                Dim clause = DirectCast(GetType(SyvoNo.ucOfficeMasterEditor).GetField("m_objEntity", flags).GetValue(editor), Entity)
                Dim bricks = clause.GetKeywords().Single(Function(k) k.KeywordName = "Bricks")
                Dim data = New Xml.XmlDocument().CreateDocumentFragment()
                data.InnerXml = "<Txt>V4 red multi stock</Txt>"
                Dim edit = GetType(SyvoNo.ucOfficeMasterEditor).GetMethod("m_objUI_EditorItemUpdated", flags)
                edit.Invoke(editor, {"EntityTitle", New Hashtable From {{"GUID", clause.EntityID.ToString()}, {"data", "Clay facing brickwork - V4 wharf"}}})
                edit.Invoke(editor, {"KeywordValue", New Hashtable From {{"GUID", bricks.KeywordID.ToString()}, {"EntID", clause.EntityID.ToString()}, {"data", data}, {"innerText", "V4 red multi stock"}}})
                DirectCast(editor.Controls.Find("btnSaveDraft", True).Single(), Button).PerformClick()
                DirectCast(editor.Controls.Find("btnPublish", True).Single(), Button).PerformClick()
                controller.CloseOfficeMasterEditor()
                ' Then added to the job from the library.
                FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() inSection().Any(Function(n) isOM(n) AndAlso n.Text.Contains("V4 wharf")))
                om = inSection().Single(Function(n) isOM(n) AndAlso n.Text.Contains("V4 wharf"))
                om.TreeControl.SelectedNode = om
                NavigatorJobTests.AddToJob(frm)
                Return answers.AllAnswered.ToString()
            End Function)
        ClearStore("25-10-30", "110")
        Dim kept = Reopen(spec)
        Dim added = kept.GetSystems().Cast(Of Entity).Single(Function(s) s.Title = "Clay facing brickwork - V4 wharf")
        kept.CacheAccessor.LoadEntityIntoCache(added)
        Dim items = added.GetAllKeywords()
        strResult &= "|" & String.Join(",", items.GroupBy(Function(k) k.KeywordName).Where(Function(g) g.Count() > 1).Select(Function(g) g.Key)) &
                     "|" & String.Join(",", items.Where(Function(k) k.GuidanceID?.StartsWith("U_")).Select(Function(k) k.GuidanceID).OrderBy(Function(g) g)) &
                     "|" & String.Join(",", items.Where(Function(k) k.KeywordName = "Bricks").Select(Function(k) XElement.Parse(k.KeywordValue).Value))
        kept.Close()
        Assert.True(strResult = "True||U_Des,U_EC,U_Fun,U_Loc,U_Tpe|V4 red multi stock", strResult)
    End Sub

    <Fact>
    Public Sub ANewOfficeMasterSystemOpensInItsEditorAndIsPublishedFromIt()
        Dim strTitle = "Office roof " & Guid.NewGuid().ToString("N").Substring(0, 6)
        ClearStore("25-10-30", "150")
        Dim strResult = NavigatorJobTests.InMainWindow(NewJob(),
            Function(frm, controller, answers)
                SignInWithOfficeMasters(controller)
                ' The new clause is written and classified under a library work section.
                answers.Answer(Of FenneTro.frmNewOMPMClause)(
                    Sub(f)
                        FormAnswers.Find(Of TextBox)(f, "txtClauseTitle").Text = strTitle
                        FormAnswers.Find(Of NumericUpDown)(f, "nudClauseNumber").Value = 150
                        ' (Its classification dialog is answered from the dialog's own loop: answers are not nested.)
                        f.BeginInvoke(Sub()
                                          Try
                                              RunItem(f, "biMoreClassificationOptions")
                                              Dim finish = FormAnswers.Find(Of Button)(f, "btnStep1Finish")
                                              FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() finish.Enabled)
                                              finish.PerformClick()
                                          Catch
                                              f.Close() ' (a step that fails leaves no dialog waiting)
                                              Throw
                                          End Try
                                      End Sub)
                    End Sub)
                answers.Answer(Of FenneTro.frmChooseCAWS)(
                    Sub(f)
                        Dim tree = FormAnswers.Find(Of DevComponents.AdvTree.AdvTree)(f, "tvQUAVOVEX")
                        Try
                            FenneTroTests.LibraryNavigatorTests.PumpUntil(Function() tree.Nodes.Cast(Of DevComponents.AdvTree.Node).Any(Function(n) n.Text.Contains("Masonry")))
                            tree.SelectedNode = Open(Open(tree.Nodes.Cast(Of DevComponents.AdvTree.Node).Single(Function(n) n.Text.Contains("Masonry")), "Brick, block and stone"), "Brick and block walling")
                            FormAnswers.Click(f, "btnOK")
                        Catch
                            f.Close()
                            Throw
                        End Try
                    End Sub)
                Press(frm.biOMUserSystemOutline)
                Dim strDraft = Stored("25-10-30", "150")
                Dim editor = AllControls(frm).OfType(Of SyvoNo.ucOfficeMasterEditor).Single()
                DirectCast(editor.Controls.Find("btnPublish", True).Single(), Button).PerformClick()
                Dim strPublished = Stored("25-10-30", "150")
                controller.CloseOfficeMasterEditor()
                Return String.Join("|", answers.AllAnswered, strDraft, strPublished, OfficeMastersManager.IsOfficeMasterEditorOpen)
            End Function)
        ClearStore("25-10-30", "150")
        Assert.True(strResult = $"True|{strTitle} draft|{strTitle} published|False", strResult)
    End Sub

    <Fact>
    Public Sub AnOfficeValueOfAClauseItemIsOfferedInItsSuperBoxAndKeptInTheJob()
        Dim clause As Entity = Nothing
        Dim spec = JobWithRoofSection(clause)
        ' The user's item takes a value of the user's choosing; the practice has stored one for it.
        Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
        Dim values As New OfficeValuesClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeValues)
        values.InsertOfficeValue(New clsOfficeValue With {._KeywordID = item.KeywordID, ._ValueXML = "<Txt>Red &amp; white</Txt>"}, "")
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                SignInWithOfficeMasters(controller)
                ' The user opens the system, clicks the item's value and picks the office value (the page's clicks
                ' come in where Mono's browser, which loads no page, would hand them on).
                controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = spec.CacheAccessor.Read(Of SystemEntity)().Single()}, EventArgs.Empty)
                Dim editor = QuataLix.ActiveEditors.GetInstance().SpecificationEditors.Last()
                Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                GetType(QuataLix.ucSpecificationEditor).GetMethod("m_objUI_ElementSelected", flags).
                    Invoke(editor, New Object() {clause.EntityID.ToString(), item.KeywordID.ToString(), "", QuataLix.ucSpecificationEditor.ValidateActionAcceptType.None, False})
                GetType(QuataLix.ucSpecificationEditor).GetMethod("m_objUI_ShowSuperbox", flags).Invoke(editor, New Object() {item.KeywordID.ToString(), New Drawing.Rectangle(10, 10, 200, 14)})
                Dim manager = GetType(QuataLix.ucSpecificationEditor).GetField("_m_objSuperBoxManager", flags).GetValue(editor)
                Dim box = DirectCast(manager.GetType().GetField("_m_objSuperBox", flags).GetValue(manager), ButtonItem)
                box.SubItems.OfType(Of ButtonItem)().Single(Function(b) TypeOf b.Tag Is QuataLix.SuggestedOfficeValueItemTag).RaiseClick()
                Dim bottom = DirectCast(manager.GetType().GetField("_m_objBottomPanel", flags).GetValue(manager), QuataLix.ucSuperBoxBottomPanel)
                bottom.btnOK.PerformClick()
                Return "ok"
            End Function)
        Dim kept = Reopen(spec)
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetSystems().Single())
        strResult &= "|" & XElement.Parse(kept.GetKeywordByID(item.KeywordID).KeywordValue).Value
        kept.Close()
        Assert.True(strResult = "ok|Red & white.", strResult)
    End Sub

End Class
