Imports System.Reflection
Imports System.Windows.Forms
Imports DorvaBex
Imports NorleZo
Imports SyvoNo

''' <summary>
''' 020's office-master editor through its own code. The save, publish and unlock buttons hand their
''' job on as notifications to the program's office-master manager; the tests stand in its place.
''' (Mono's browser loads no page, so the page's edits come in where the page hands them on.)
''' </summary>
<Collection("DorvaBex job files")>
Public Class OfficeMasterEditorTests
    Inherits JobTestBase
    Implements IDisposable

    ''' <summary>
    ''' Every notification posted while the test runs is kept as (name, sender, info). Posted looks
    ''' one up by its name.
    ''' </summary>
    Private ReadOnly m_lstPosted As New List(Of Tuple(Of String, Object, Hashtable))
    ''' <summary>
    ''' Every editor a test opens is placed on this one form. Disposing the form in Dispose takes
    ''' the editors with it.
    ''' </summary>
    Private ReadOnly m_frmHost As New Form

    ''' <summary>
    ''' The permissions manager is shared across tests, and one test lowers it to the defaults.
    ''' Granting both office-master actions here restores them before each test. The observer is
    ''' keyed by Me so that Dispose can remove it.
    ''' </summary>
    Public Sub New()
        PermissionsManager.SharedManager.UpdateUserPermissions(PermissionsManager.Actions.OfficeMaster Or PermissionsManager.Actions.UpdateOfficeMasters)
        NotificationCentre.DefaultCentre.AddObserver(Me, Sub(strName, objSender, objInfo) m_lstPosted.Add(Tuple.Create(strName, objSender, objInfo)))
    End Sub

    ''' <summary>The host window and its editors go with the test, so that no later test's notifications reach them.</summary>
    Public Shadows Sub Dispose() Implements IDisposable.Dispose
        ' The observer is removed before the form is disposed. MyBase.Dispose then runs the base
        ' class's own clean-up, which this Dispose shadows.
        NotificationCentre.DefaultCentre.RemoveObserver(Me)
        m_frmHost.Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' The licence is not read-only and its state defaults to Ok. The editor is placed on the shown
    ''' form before the clause is loaded. Passing bReadOnly True opens the office master as
    ''' published.
    ''' </summary>
    Private Function OpenEditor(objClause As Entity, bReadOnly As Boolean, Optional enmState As LicenceInfo.LicenceState = LicenceInfo.LicenceState.Ok) As ucOfficeMasterEditor
        Dim objLicence As New LicenceInfo With {.ReadOnlyMode = False, .State = enmState, .CurrentUser = New SeatInfo With {.EmailAddress = "user@example.com"}}
        Dim objEditor As New ucOfficeMasterEditor(objLicence)
        m_frmHost.Controls.Add(objEditor)
        m_frmHost.Show()
        objEditor.InitializeClauseEditor(objClause, bReadOnly)
        Return objEditor
    End Function

    ''' <summary>
    ''' Reads a private instance field by name. A wrong name makes GetField return Nothing, and the
    ''' call then fails.
    ''' </summary>
    Private Shared Function Member(Of T)(objEditor As ucOfficeMasterEditor, strName As String) As T
        Return CType(GetType(ucOfficeMasterEditor).GetField(strName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objEditor), T)
    End Function

    Private Shared Sub Click(objEditor As ucOfficeMasterEditor, strButton As String)
        ' Reloading the page fails with no page and says so in a message box: it is closed here.
        Dim objTimer As New Timer With {.Interval = 200}
        AddHandler objTimer.Tick, Sub()
                                      For Each objForm In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                          objForm.Close()
                                      Next
                                  End Sub
        objTimer.Start()
        CType(objEditor.Controls.Find(strButton, True).Single(), Button).PerformClick()
        objTimer.Dispose()
    End Sub

    Private Function Posted(strName As String) As Tuple(Of String, Object, Hashtable)
        ' Gives Nothing when the name was never posted and throws when it was posted more than
        ' once. So each test expects at most one notification of each name.
        Return m_lstPosted.SingleOrDefault(Function(p) p.Item1 = strName)
    End Function

    <Fact>
    Public Sub OpeningAnOfficeMasterShowsItsClauseOnThePage()
        Dim clause = AddSystemWithClause(NewJob())
        Dim objEditor = OpenEditor(clause, False)

        ' The top bar's code text is expected to show classification and clause number as
        ' "A-B-C/10", with the clause's title beside it.
        Dim objTopBar = Member(Of JalriVik.UI.UserControls.TopBarControl)(objEditor, "_TitleTopBar")
        Assert.Equal({"A-B-C/10", "Roof performance"}, {objTopBar.CodeText, objTopBar.TitleText})
        Assert.False(objEditor.IsPublished())

        ' The page the editor loads: the clause's items, from its object model through the translator.
        Dim objOM = Member(Of ObjectModelManager)(objEditor, "_m_objOM")
        ' The private method is called the way the editor builds its page. The reader it returns
        ' is turned into HTML, which must hold the clause's title and one of its item values.
        Dim objReader = CType(GetType(ObjectModelManager).GetMethod("GetClauseXMLReader", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objOM, {False}), Xml.XmlReader)
        Dim strHTML = New clsTranslator(ucOfficeMasterEditor.EditorTypes.Clause).convertXMLtoHTML(objReader, -1, False, 0)
        Assert.Contains("Roof performance", strHTML)
        Assert.Contains("Value 2", strHTML)
    End Sub

    <Fact>
    Public Sub SavingADraftHandsOnTheEditedClause()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        Dim objEditor = OpenEditor(clause, False)

        ' The page reports an edited title.
        GetType(ucOfficeMasterEditor).GetMethod("m_objUI_EditorItemUpdated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objEditor,
            {"EntityTitle", New Hashtable From {{"GUID", clause.EntityID.ToString()}, {"data", "Roof performance, edited"}}})
        ' The title edit above has already reached the clause. Click closes the message box the
        ' page reload opens.
        Click(objEditor, "btnSaveDraft")

        ' The SaveDraft notification carries the edited clause as its sender and the job under the
        ' "Specification" key. Reopening the job shows the new title was written to the file.
        Dim objSave = Posted("OfficeMaster.SaveDraft")
        Assert.Equal("Roof performance, edited", CType(objSave.Item2, Entity).Title)
        Assert.Same(spec, objSave.Item3("Specification"))
        Assert.Equal("Roof performance, edited", Reopen(spec).GetEntityByID(clause.EntityID).Title)
    End Sub

    <Fact>
    Public Sub PublishingHandsOnTheJobAndLeavesABootedUserReadOnly()
        Dim clause = AddSystemWithClause(NewJob())
        Dim objEditor = OpenEditor(clause, False)
        ' Publishing is only handed on as Publish_All with the clause. The editor stays
        ' unpublished because nothing here acts on the notification.
        Click(objEditor, "btnPublish")
        Assert.Equal(clause.EntityID, CType(Posted("OfficeMaster.Publish_All").Item2, Entity).EntityID)
        Assert.False(objEditor.IsPublished())

        ' With no seat left, the published office master stays read-only.
        Dim objBooted = OpenEditor(AddSystemWithClause(NewJob("booted.spex")), False, LicenceInfo.LicenceState.Booted)
        Click(objBooted, "btnPublish")
        Assert.True(objBooted.IsPublished())
    End Sub

    <Fact>
    Public Sub UnlockingAPublishedOfficeMasterNeedsThePermission()
        Dim clause = AddSystemWithClause(NewJob())
        ' Opening with bReadOnly True gives a published editor. Unlock hands on the very same
        ' clause instance, as Assert.Same checks.
        Dim objEditor = OpenEditor(clause, True)
        Assert.True(objEditor.IsPublished())
        Click(objEditor, "btnOMUnlock")
        Assert.Same(clause, Posted("OfficeMaster.EnableEditing").Item2)

        ' Under the default permissions, the same clause opened again offers the unlock button
        ' disabled.
        PermissionsManager.SharedManager.SetDefaultPermissions()
        Dim objNoRights = OpenEditor(clause, True)
        Assert.False(objNoRights.Controls.Find("btnOMUnlock", True).Single().Enabled)
    End Sub

    <Fact>
    Public Sub OpeningAScheduleSetsUpAnEditableEditor()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        ' The product schedule is linked to the clause. The editor is then set up as in
        ' OpenEditor, but through InitializeScheduleEditor.
        Dim objSchedule = Schedule.CreateSchedule(spec, Schedule.ScheduleTypes.Product)
        objSchedule.Add(False, Nothing, SaveListItemType.Structural)
        ScheduleLinkInfo.CreateScheduleLinkInfo(clause, objSchedule).Add(False, Nothing, SaveListItemType.Structural)

        Dim objLicence As New LicenceInfo With {.ReadOnlyMode = False, .State = LicenceInfo.LicenceState.Ok, .CurrentUser = New SeatInfo With {.EmailAddress = "user@example.com"}}
        Dim objEditor As New ucOfficeMasterEditor(objLicence)
        m_frmHost.Controls.Add(objEditor)
        m_frmHost.Show()
        objEditor.InitializeScheduleEditor(objSchedule, False)

        Assert.False(objEditor.IsPublished())
        Assert.True(objEditor.Controls.Find("btnSaveDraft", True).Single().Enabled)
    End Sub

    <Fact>
    Public Sub SelectingAUniversalClauseItemOffersSetAsIdentifier()
        Dim clause = AddSystemWithClause(NewJob())
        Dim objEditor = OpenEditor(clause, False)
        ' The clause's latest type item is the element the selection below reports.
        Dim objTypeKeyword = clause.GetLatestTypeKeyword()

        ' The user clicks the clause's type item in the page.
        GetType(ucOfficeMasterEditor).GetMethod("m_objUI_ElementSelected", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objEditor,
            {clause.EntityID.ToString(), objTypeKeyword.KeywordID.ToString(), "", ucOfficeMasterEditor.ValidateActionAcceptType.None})

        Dim objSetAsIdentifier = Member(Of DevComponents.DotNetBar.Command)(objEditor, "m_objKeywordSetAsIdentifierCommand")
        Assert.True(objSetAsIdentifier.Enabled AndAlso objSetAsIdentifier.Visible)
        ' The ribbon command is a public field, so it is read directly, without Member.
        Assert.True(objEditor.m_objSetClauseSuffixRibbonCommand.Enabled)
    End Sub

    <Fact>
    Public Sub DeletingAClauseThatAnotherSystemAlsoNamesDropsOnlyThisSystemsLink()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        ' Single requires the job to hold exactly one system at this point, before the second one
        ' is added.
        Dim system As SystemEntity = spec.GetSystems().Single()
        ' A second system names the same clause in one of its items, so the clause has two parents.
        Dim other = SystemEntity.CreateNewEntity(spec)
        other.Title = "Wall system"
        other.PrimaryClassificationItemID = system.PrimaryClassificationItemID
        other.Add(True, Nothing, SaveListItemType.Structural)
        Dim otherItem = Keyword.CreateKeyword(spec)
        otherItem.ParentEntityID = other.EntityID
        otherItem.KeywordName = "Performance"
        ' The relational value names the clause by its EntityID in an RlEnt element. The
        ' KeywordLinkInfo below records that link, which gives the clause its second parent.
        otherItem.KeywordValue = "<Txt><RlEnt id=""" & clause.EntityID.ToString() & """ /></Txt>"
        otherItem.KeywordType = Keyword.KeywordTypes.Relational
        otherItem.Add(False, Nothing, SaveListItemType.Structural)
        KeywordLinkInfo.CreateKeywordLinkInfo(otherItem, clause, clause.Title).Add(False, Nothing, SaveListItemType.Structural)

        Dim objLicence As New LicenceInfo With {.ReadOnlyMode = False, .State = LicenceInfo.LicenceState.Ok, .CurrentUser = New SeatInfo With {.EmailAddress = "user@example.com"}}
        Dim objEditor As New ucOfficeMasterEditor(objLicence)
        m_frmHost.Controls.Add(objEditor)
        m_frmHost.Show()
        objEditor.InitializeSystemEditor(system, False)
        Dim result As ElteNex.QUAVOVEXSuperBoxResultEventArgs = Nothing
        ' The handler keeps the event's arguments so the test can check which clauses and links
        ' the editor asks to remove.
        AddHandler objEditor.HandleSuperBoxSelections, Sub(sender, e) result = e

        ' The user clicks the clause in the system's page and deletes it from the menu.
        GetType(ucOfficeMasterEditor).GetMethod("m_objUI_ElementSelected", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objEditor,
            {clause.EntityID.ToString(), "", "", ucOfficeMasterEditor.ValidateActionAcceptType.None})
        ' RaiseClick fires the menu item's click without opening the menu. It acts on the clause
        ' selected just above.
        Member(Of DevComponents.DotNetBar.ButtonItem)(objEditor, "_biSystemEditorDeleteClause").RaiseClick()

        ' Only this system's link to the clause is removed. The clause itself stays, because the
        ' other system still names it.
        Assert.Equal({clause.EntityID.ToString()}, result.ClauseLinksToRemove)
        Assert.Empty(result.ClausesToRemove)
    End Sub

End Class
