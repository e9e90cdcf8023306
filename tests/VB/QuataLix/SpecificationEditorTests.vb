Imports DorvaBex
Imports QuataLix

Namespace QuataLixTests

    ''' <summary>The jobs of the specification editor (019), through its own code.</summary>
    <Collection("DorvaBex job files")>
    Public Class SpecificationEditorTests
        Inherits EditorTestBase
        Implements IClassFixture(Of StandInServer)

        ''' <summary>
        ''' Opens each editor mode on the same job in turn, checking that the editor registers
        ''' itself, builds its commands and unregisters when closed.
        ''' </summary>
        <Fact>
        Public Sub EachEditorModeOpensOnTheJobWithItsCommandsAndClosesAgain()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = LoadedSystem(spec)
            ' The work section is the classification item that the system is primarily classified
            ' by.
            Dim workSection = spec.GetClassificationItemByID(system.PrimaryClassificationItemID.Value)
            Dim schedule = ScheduleOf(spec, clause)

            ' The open actions and the expected editor types are paired by index, so the two lists
            ' must stay in the same order.
            Dim opens As New List(Of Action(Of ucSpecificationEditor)) From {
                Sub(e) e.InitializeScopeEditor(spec, False),
                Sub(e) e.InitializeSystemEditor(system, False),
                Sub(e) e.InitializeWorkSectionEditor(workSection, False),
                Sub(e) e.InitializeScheduleEditor(schedule, False)}
            Dim expected = {ucSpecificationEditor.EditorTypes.Scope, ucSpecificationEditor.EditorTypes.System,
                            ucSpecificationEditor.EditorTypes.WorkSection, ucSpecificationEditor.EditorTypes.Schedule}

            For i = 0 To opens.Count - 1
                ' A fresh editor is made for each mode and disposed at the end of each pass, so no
                ' mode starts from another's state.
                Using editor As New ucSpecificationEditor(_licence)
                    opens(i)(editor)
                    Assert.Equal(expected(i), editor.EditorType)
                    ' Opening adds the editor to the shared ActiveEditors list, and Closing below
                    ' takes it out again.
                    Assert.Contains(editor, ActiveEditors.GetInstance().SpecificationEditors)
                    ' The toolbar and menu commands are made when the editor opens.
                    Assert.NotNull(editor.BoldCommand)
                    Assert.NotNull(editor.ValidateAcceptRibbonCommand)
                    ' Closing is given the job and called before disposal; the check after it
                    ' shows the editor has left the list.
                    editor.Closing(spec)
                    Assert.DoesNotContain(editor, ActiveEditors.GetInstance().SpecificationEditors)
                End Using
            Next
            spec.Close()
        End Sub

        <Fact>
        Public Sub TheTranslatorRendersASystemAClauseAndAScheduleAsTheirEditorPages()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = LoadedSystem(spec)
            Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
            Dim om As New clsOMManger(New Windows.Forms.Panel(), _licence)

            om.InitForSystemEditor(system)
            ' The system page is rendered with the licence the editors open with.
            Dim systemHtml = PageHtml(ucSpecificationEditor.EditorTypes.System, om.GetSystemXMLReader(False))
            Assert.Contains("id=""SystemContentBlock_" & clause.EntityID.ToString() & """", systemHtml)
            ' Each value cell's id is KWVal_ plus the item id, with the clause id in EntID. These
            ' are what the page hands back as GUID and EntID when the cell is edited.
            Assert.Contains("id=""KWVal_" & item.KeywordID.ToString() & """ class=""KWVal"" EntID=""" & clause.EntityID.ToString() & """", systemHtml)
            Assert.Contains(">Value 1<", systemHtml)

            ' The clause page is rendered from the clause's own XML, with no manager involved.
            Dim clauseHtml = PageHtml(ucSpecificationEditor.EditorTypes.Clause, clause.GetSystemXML().CreateReader())
            Assert.Contains("id=""Ttle_" & clause.EntityID.ToString() & """", clauseHtml)

            ' The same manager is rebound to a new schedule of the clause before its reader is
            ' asked for. The item then appears as a KWName_ cell keyed on its item id.
            om.InitForSchedule(ScheduleOf(spec, clause))
            Dim scheduleHtml = PageHtml(ucSpecificationEditor.EditorTypes.Schedule, om.GetScheduleXMLReader(False, True))
            Assert.Contains(">Roof performance<", scheduleHtml)
            Assert.Contains("id=""KWName_" & item.KeywordID.ToString() & """", scheduleHtml)
            spec.Close()
        End Sub

        <Fact>
        Public Sub AnEditedClauseItemValueIsSavedToTheJob()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            LoadedSystem(spec)
            Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
            Dim om As New clsOMManger(New Windows.Forms.Panel(), _licence)
            ' The manager is bound to the system as fetched afresh from the job, not to the object
            ' LoadedSystem returned.
            om.InitForSystemEditor(spec.GetSystems().Single())

            ' What clsUIManager hands on when the page's value cell KWVal_<item> is edited.
            Dim data = New Xml.XmlDocument().CreateDocumentFragment()
            ' The new value is given twice: as XML in data and as plain text in innerText.
            data.InnerXml = "<Txt>Slate</Txt>"
            Dim args As New Hashtable From {{"GUID", item.KeywordID.ToString()}, {"EntID", clause.EntityID.ToString()}, {"data", data}, {"innerText", "Slate"}}
            ' EditorItemUpdated returns True once the value is taken, and SaveAll writes what is
            ' queued before the job is reopened.
            Assert.True(om.EditorItemUpdated("KeywordValue", args))
            spec.SaveListManager.SaveAll(Nothing)

            Dim reopened = Reopen(spec)
            ' The reopened system is loaded into the cache first, so that the clause and its item
            ' can be found by id.
            reopened.CacheAccessor.LoadEntityIntoCache(CType(reopened.GetSystems().Single(), Entity))
            ' The stored value is the XML given in data, not the innerText.
            Assert.Equal("<Txt>Slate</Txt>", reopened.GetEntityByID(clause.EntityID).GetKeywordByID(item.KeywordID).KeywordValue)
            reopened.Close()
        End Sub

        <Fact>
        Public Sub AScopeEditorNotYetOnScreenPutsTheUpdatesPanelAtTheTopAndThePageBelowIt()
            Dim spec = NewJob()
            AddSystemWithClause(spec)
            ' The editor is on a window not yet shown, as in a tab that is not the selected one.
            Using form As New Windows.Forms.Form(), editor As New ucSpecificationEditor(_licence)
                ' The editor is added to the form before it opens, so it has a parent window that
                ' has never been shown.
                form.Controls.Add(editor)
                editor.InitializeScopeEditor(spec, False)
                editor.ShowValidateChangedPanel(True)
                ' The updates panel sits at (1, 1), and the browser's y position equals the
                ' panel's height, so it starts under the panel.
                Assert.Equal(New Drawing.Point(1, 1), editor.lblValidatePanel.Location)
                Assert.Equal(New Drawing.Point(1, editor.lblValidatePanel.Height), editor.wbEditor.Location)
                editor.Closing(spec)
            End Using
            spec.Close()
        End Sub

        <Fact>
        Public Sub AnOfficeMasterClauseAddedToTheWorkSectionGoesAfterTheClauseOfItsNumber()
            Dim spec = NewJob()
            Dim caws = Classification.GetCAWSClassification(spec)
            ' A CAWS work section and a clause numbered 110 under it are created; both join the
            ' job's CAWS classification before being added.
            Dim ws = ClassificationItem.CreateCAWSWorkSection(spec, "A", "B", "C", "Roofs")
            ws.ClassificationID = caws.ClassificationID
            ws.Add(False, Nothing, SaveListItemType.Structural)
            Dim clauseCI = ClassificationItem.CreateCAWSClause(spec, "A", "B", "C", "110")
            clauseCI.ClassificationID = caws.ClassificationID
            clauseCI.ParentClassificationItemID = ws.ClassificationItemID
            clauseCI.Add(False, Nothing, SaveListItemType.Structural)
            ' Every clause made this way shares title, guidance id and classification item; only
            ' the office master id differs.
            Dim AddClause = Function(omID As Guid?) As Entity
                                Dim c = FabricationEntity.CreateNewEntity(spec)
                                c.Title = "Roof coverings"
                                c.GuidanceID = "A_B_C_110"
                                c.PrimaryClassificationItemID = clauseCI.ClassificationItemID
                                c.OfficeMasterID = omID
                                c.Add(False, Nothing, SaveListItemType.Structural)
                                Return c
                            End Function
            ' The plain clause, with no office master id, is in place before the page is built.
            Dim clause = AddClause(Nothing)
            Dim om As New clsOMManger(New Windows.Forms.Panel(), _licence)
            om.InitForWorkSection(ws)
            ' The work section's page is built here, before the handler is attached, so only the
            ' later add is recorded.
            om.GetWorkSectionXMLReader(False)
            Dim strPrevious As String = Nothing
            ' strPrev is the id of the page element that the new item is placed after.
            AddHandler om.AddItem, Sub(xml, strID, strPrev, type, bSkip, bReplace) strPrevious = strPrev

            ' The practice's own copy of the clause comes in beside it.
            AddClause(Guid.NewGuid())
            ' The office master copy is placed straight after the plain clause's content block.
            Assert.Equal("ClauseContentBlock_" & clause.EntityID.ToString(), strPrevious)
            spec.Close()
        End Sub

        <Fact>
        Public Sub AScheduleWhoseClausesAreAllExcludedIsNotRefreshedWhenItChanges()
            Dim spec = NewJob()
            Dim schedule = ScheduleOf(spec, AddSystemWithClause(spec))
            Dim om As New clsOMManger(New Windows.Forms.Panel(), _licence)
            om.InitForSchedule(schedule)
            Dim link = schedule.GetScheduleLinks().Single()
            ' The schedule's only clause link is excluded and saved, so every clause of the
            ' schedule is excluded.
            link.IsExcluded = True
            link.Update()
            Dim intRefreshes = 0
            ' Each RefreshSchedule the manager raises is counted.
            AddHandler om.RefreshSchedule, Sub(sender, info) intRefreshes += 1

            ' The user renames the schedule.
            schedule.Title = "Window schedule"
            ' Update follows the title change, and no refresh is raised while every clause is
            ' excluded.
            schedule.Update()
            Assert.Equal(0, intRefreshes)
            spec.Close()
        End Sub

        ''' <summary>Selects a clause item in the editor as the page does when it is clicked.</summary>
        Private Shared Sub SelectItem(editor As ucSpecificationEditor, item As Keyword)
            ' The editor's private selection handler is called by reflection with the clause id,
            ' the item id, an empty string, no accept action and False. A rename or a new
            ' signature on that handler breaks every caller.
            GetType(ucSpecificationEditor).GetMethod("m_objUI_ElementSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(editor, New Object() {item.ParentEntityID.Value.ToString(), item.KeywordID.ToString(), "", ucSpecificationEditor.ValidateActionAcceptType.None, False})
        End Sub

        <Fact>
        Public Sub ClauseItemsAreAddedMovedIndentedAndRemovedFromTheSystemEditorsMenu()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = LoadedSystem(spec)
            ' Recomputed on each call, so it sees every change: user-authored items not set to
            ' status All, in sort order. Status All is what the removal below sets.
            Dim userItems = Function() clause.GetKeywords().Where(Function(k) k.KeywordType = Keyword.KeywordTypes.UserAuthored AndAlso k.KeywordStatus <> Keyword.KeywordStatuses.All).OrderBy(Function(k) k.SortOrder).ToList()
            ' Message boxes raised by failed page calls are closed while the menu commands are
            ' driven.
            Using editor As New ucSpecificationEditor(_licence), messages As New PagelessMessages()
                editor.InitializeSystemEditor(system, False)
                ' item1 and item2 are the first and last user items by sort order, taken before
                ' anything moves.
                Dim item1 = userItems().First()
                Dim item2 = userItems().Last()

                SelectItem(editor, item2)
                ' With two user items, one move up of the last puts it first.
                editor.biSystemEditorKeywordMoveUp.RaiseClick()
                Assert.Equal({"Item 2", "Item 1"}, userItems().Select(Function(k) k.KeywordName))

                SelectItem(editor, item1)
                ' Item 1, now second, is indented under the item just above it, which becomes its
                ' parent.
                editor.biSystemEditorKeywordIncreaseListLevel.RaiseClick()
                Assert.Equal(item2.KeywordID, item1.ParentKeywordID)

                editor.biSystemEditorNewKeyword.RaiseClick()
                ' The count covers GetAllKeywords and filters by type alone, so the new item
                ' counts whatever its status or level.
                Assert.Equal(3, clause.GetAllKeywords().Count(Function(k) k.KeywordType = Keyword.KeywordTypes.UserAuthored))

                ' Removing an item: the editor's handler for the page's delete, through clsOMManger.
                Dim om As New clsOMManger(New Windows.Forms.Panel(), _licence)
                om.InitForSystemEditor(system)
                Assert.True(om.SetKeywordStatus(item2.KeywordID.ToString(), Keyword.KeywordStatuses.All, clause.EntityID.ToString(), False))
                Assert.DoesNotContain(item2, userItems())
                editor.Closing(spec)
            End Using
            spec.Close()
        End Sub

        <Fact>
        Public Sub AnItemThatGivesTheClauseItsSuffixCanBeParkedAndThenNoLongerGivesIt()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = LoadedSystem(spec)
            ' A Universal item is added on the clause and placed third. Its guidance id is the
            ' clause's with _U_Col appended, and it is reused as its content id.
            Dim colour = Keyword.CreateKeyword(spec)
            colour.ParentEntityID = clause.EntityID
            colour.GuidanceID = clause.GuidanceID & "_U_Col"
            colour.QUAVOVEXKeywordID = colour.GuidanceID
            colour.KeywordName = "Colour"
            colour.KeywordValue = "<Txt>Red</Txt>"
            colour.KeywordType = Keyword.KeywordTypes.Universal
            colour.SortOrder = 3
            colour.Add(False, Nothing, SaveListItemType.Structural)
            Dim om As New clsOMManger(New Windows.Forms.Panel(), _licence)
            om.InitForSystemEditor(system)
            ' The clause takes its suffix from the item (Clause Suffix), then the page parks the item.
            om.KeywordSetAsIdentifier(clause, colour, "Red")
            Assert.True(colour.IsIdentifier)

            Assert.True(om.SetKeywordStatus(colour.KeywordID.ToString(), Keyword.KeywordStatuses.Parked, clause.EntityID.ToString(), False))
            Assert.Equal(Keyword.KeywordStatuses.Parked, colour.KeywordStatus)
            ' IsIdentifier is nullable and GetValueOrDefault reads Nothing as False, so parking
            ' may either clear it or set it False.
            Assert.False(colour.IsIdentifier.GetValueOrDefault())
            spec.Close()
        End Sub

        <Fact>
        Public Sub RemovingAClauseLinkInTheSuperPanelHandsTheHostTheLinkToDrop()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = LoadedSystem(spec)
            Dim systemItem = system.GetKeywords().Single(Function(k) k.KeywordName = "Performance")
            ' This stays Nothing unless the editor raises HandleSuperBoxSelections, which the
            ' later NotNull check relies on.
            Dim result As ElteNex.QUAVOVEXSuperBoxResultEventArgs = Nothing
            Using editor As New ucSpecificationEditor(_licence)
                editor.InitializeSystemEditor(system, False)
                AddHandler editor.HandleSuperBoxSelections, Sub(sender, e) result = e

                ' The page reports a click on the clause link in the system's item.
                GetType(ucSpecificationEditor).GetMethod("m_objUI_ShowSuperPanel", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(editor, New Object() {"RlEnt_" & clause.EntityID.ToString(), systemItem.KeywordID.ToString(), "nbso://RlEnt/?id=" & clause.EntityID.ToString(), "Roof performance", New Drawing.Rectangle(10, 10, 50, 12), False, False})
                ' The panel is found among the open forms as the one visible frmSuperPanel.
                Dim panel = Windows.Forms.Application.OpenForms.OfType(Of frmSuperPanel)().Single(Function(f) f.Visible)
                Assert.Contains(">Remove</a>", panel.LabelText)

                ' The user clicks the panel's Remove link.
                GetType(frmSuperPanel).GetMethod("PanelEx1_MarkupLinkClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(panel, New Object() {panel, New DevComponents.DotNetBar.MarkupLinkClickEventArgs("EntityRemove", clause.EntityID.ToString())})

                Assert.NotNull(result)
                ' The result names the clause link to drop, the system item that held it and the
                ' system, and the page XML it carries has no RlEnt left.
                Assert.Equal({clause.EntityID.ToString()}, result.ClauseLinksToRemove)
                Assert.Same(systemItem, result.TargetKeywords.Single())
                Assert.Equal(system.EntityID, result.CurrentSystemOrPrelimID)
                Assert.Empty(result.QUAVOVEXPageXML.Descendants("RlEnt"))
                editor.Closing(spec)
            End Using
            spec.Close()
        End Sub

        <Fact>
        Public Sub AcceptingAndRejectingAnUpdateFromTheEditorAsksTheHostForTheSelectedItem()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = LoadedSystem(spec)
            Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
            Dim calls As New List(Of String)
            Using editor As New ucSpecificationEditor(_licence)
                editor.InitializeSystemEditor(system, False)
                ' Each handler records the action, the ids it was given and whether it was handed
                ' this same job object.
                AddHandler editor.OnValidateAcceptChange, Sub(sender, s, entityId, keywordId) calls.Add("accept " & entityId.ToString() & " " & keywordId.ToString() & " " & (s Is spec).ToString())
                AddHandler editor.OnValidateRejectChange, Sub(sender, s, entityId, keywordId) calls.Add("reject " & entityId.ToString() & " " & keywordId.ToString() & " " & (s Is spec).ToString())

                SelectItem(editor, item)
                editor.biValidateAcceptChange.RaiseClick()
                editor.biValidateRejectChange.RaiseClick()
                editor.Closing(spec)
            End Using
            Dim ids = clause.EntityID.ToString() & " " & item.KeywordID.ToString() & " True"
            ' Both calls carry the same clause and item ids, in the order the commands were
            ' clicked.
            Assert.Equal({"accept " & ids, "reject " & ids}, calls)
            spec.Close()
        End Sub

        <Fact>
        Public Sub AValuePickedInTheSuperBoxIsWrittenToTheClauseItem()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = LoadedSystem(spec)
            Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
            ' The user's item takes one of the job's own values.
            LocalSuggestedValue.CreateSuggestedValue(spec, item.KeywordID, LocalSuggestedValue.LocalSuggestedValueTypes.FromQUAVOVEXPlus,
                <SVs><Vls><Txt>Clay tiles</Txt></Vls><Vls><Txt>Slate</Txt></Vls></SVs>).Add(False, Nothing, SaveListItemType.Structural)
            Using editor As New ucSpecificationEditor(_licence)
                editor.InitializeSystemEditor(system, False)
                SelectItem(editor, item)

                Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                Dim manager As QUAVOVEXSuperBoxManager = Nothing
                ' manager comes back through the ByRef argument, so its bottom panel can be
                ' reached after the click.
                Dim box = OpenSuperBox(editor, item, manager)
                Dim slate = box.SubItems.OfType(Of DevComponents.DotNetBar.ButtonItem)().Single(Function(b) b.Text = "Slate")

                ' Clicking Slate chooses it, and the bottom panel's OK then writes it.
                slate.RaiseClick()
                ' A plain value is written by the editor itself; its page (which Mono's browser does not
                ' load) is updated after that.
                Record.Exception(Sub() CType(GetType(QUAVOVEXSuperBoxManager).GetField("_m_objBottomPanel", flags).GetValue(manager), ucSuperBoxBottomPanel).btnOK.PerformClick())
                ' The stored XML's text is Slate with a full stop after it.
                Assert.Equal("Slate.", XElement.Parse(item.KeywordValue).Value)
                ' The change is queued for saving under this editor's id rather than checked on
                ' disk.
                Assert.True(spec.SaveListManager.HasSaveItems(editor.EditorID))
                editor.Closing(spec)
            End Using
            spec.Close()
        End Sub

        <Fact>
        Public Sub TheSuperBoxTicksTheContractorsChoiceThatTheItemHolds()
            Dim spec = NewJob()
            Dim clause = AddSystemWithClause(spec)
            Dim system = LoadedSystem(spec)
            Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
            ' The item is marked as contractor's choice before the editor opens.
            item.SelectionMode = ElteNex.Enums.modEnum.QUAVOVEXSpecialTagTypes.ContractorsChoice
            Using editor As New ucSpecificationEditor(_licence)
                editor.InitializeSystemEditor(system, False)
                SelectItem(editor, item)
                Dim box = OpenSuperBox(editor, item, Nothing)
                Dim choice = box.SubItems.OfType(Of DevComponents.DotNetBar.ButtonItem)().Single(Function(b) b.Text = "Contractor's choice")
                ' The super box entry for that choice is ticked, and its tag's page XML has a Spc
                ' element of type 2.
                Assert.True(choice.Checked)
                Assert.Equal("2", CType(choice.Tag, QUAVOVEXSpecialItemTag).QUAVOVEXPageXML.<Spc>.@type)
                editor.Closing(spec)
            End Using
            spec.Close()
        End Sub

        ''' <summary>Opens the super box of an item's value cell as the page asks for it.</summary>
        Private Shared Function OpenSuperBox(editor As ucSpecificationEditor, item As Keyword, ByRef manager As QUAVOVEXSuperBoxManager) As DevComponents.DotNetBar.ButtonItem
            Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            ' The private handler that the page calls is invoked with the item id and a rectangle.
            ' The manager and its box are then read from private fields, so renaming any of these
            ' breaks every caller.
            GetType(ucSpecificationEditor).GetMethod("m_objUI_ShowSuperbox", flags).Invoke(editor, New Object() {item.KeywordID.ToString(), New Drawing.Rectangle(10, 10, 200, 14)})
            ' manager is set through ByRef; a caller passing Nothing simply ignores it.
            manager = CType(GetType(ucSpecificationEditor).GetField("_m_objSuperBoxManager", flags).GetValue(editor), QUAVOVEXSuperBoxManager)
            Return CType(GetType(QUAVOVEXSuperBoxManager).GetField("_m_objSuperBox", flags).GetValue(manager), DevComponents.DotNetBar.ButtonItem)
        End Function

    End Class

End Namespace
