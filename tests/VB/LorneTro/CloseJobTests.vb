Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro
Imports QuataLix

''' <summary>
''' Closing a job with unsaved edits, answered in the program's save prompt, run in the program's
''' main window (see NavigatorJobTests.InMainWindow).
''' </summary>
<Collection("DorvaBex job files")>
Public Class CloseJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    <Fact>
    Public Sub DontSaveOnClosingTheJobDiscardsTheItemsEditAndClosesTheJob()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        ' The item is read before the window opens so its ID can be checked both in memory and in
        ' the file.
        Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                EditInTheSystemEditor(controller, spec, clause, item)
                ' Read from the open job after the edit, so it shows the value held in memory
                ' before the close.
                Dim strEdited = spec.GetKeywordByID(item.KeywordID).KeywordValue
                ' The Discard answer is registered before Close, because the save prompt opens
                ' while the close is running.
                answers.Answer(Of ElteNex.UI.frmSaveChanges)(Sub(f) FormAnswers.Click(f, "btnDiscard"))
                NavigatorJobTests.Press(frm.biBackstageClose)
                Return String.Join("|", strEdited, answers.AllAnswered, controller.SpecURL)
            End Function)
        ' A separate open of the file shows what was written to disk, independent of the closed
        ' job.
        Dim kept = _specMan.OpenSpecification(spec.URL)
        ' The clause is loaded into the cache before its keyword is read by ID.
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetEntityByID(clause.EntityID))
        strResult &= "|" & kept.GetKeywordByID(item.KeywordID).KeywordValue
        kept.Close()
        ' Expected: edited to Value 9 in memory, the prompt answered, no job open, and the file
        ' still holding Value 1.
        Assert.True(strResult = "<Txt>Value 9</Txt>|True|No file open|<Txt>Value 1</Txt>", strResult)
    End Sub

    <Fact>
    Public Sub AnotherCloseAfterCancellingTheSavePromptAsksAgainAndClosesTheJob()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                EditInTheSystemEditor(controller, spec, clause, item)
                answers.Answer(Of ElteNex.UI.frmSaveChanges)(Sub(f) FormAnswers.Click(f, "btnCancel"))
                NavigatorJobTests.Press(frm.biBackstageClose)
                ' After Cancel the controller still has the job's URL, so the job stayed open.
                Dim strAfterCancel = controller.SpecURL = spec.URL
                ' A second answer is registered for the second prompt, so AllAnswered is True only
                ' if the prompt appeared both times.
                answers.Answer(Of ElteNex.UI.frmSaveChanges)(Sub(f) FormAnswers.Click(f, "btnDiscard"))
                NavigatorJobTests.Press(frm.biBackstageClose)
                Return String.Join("|", strAfterCancel, answers.AllAnswered, controller.SpecURL)
            End Function)
        Assert.True(strResult = "True|True|No file open", strResult)
    End Sub

    <Fact>
    Public Sub SaveOnClosingTheJobSavesTheItemsEditClosesTheJobAndLeavesTheWindowEnabled()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                EditInTheSystemEditor(controller, spec, clause, item)
                answers.Answer(Of ElteNex.UI.frmSaveChanges)(Sub(f) FormAnswers.Click(f, "btnSave"))
                NavigatorJobTests.Press(frm.biBackstageClose)
                ' frm.Enabled checks that the window is usable again after the save and close.
                Return String.Join("|", answers.AllAnswered, controller.SpecURL, frm.Enabled)
            End Function)
        Dim kept = _specMan.OpenSpecification(spec.URL)
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetEntityByID(clause.EntityID))
        strResult &= "|" & kept.GetKeywordByID(item.KeywordID).KeywordValue
        kept.Close()
        ' The file holds Value 9, so Save wrote the edit before the job closed.
        Assert.True(strResult = "True|No file open|True|<Txt>Value 9</Txt>", strResult)
    End Sub

    ''' <summary>Opens the job's system in its editor and gives the item a new value, as the editor's page sends it when the user leaves the item.</summary>
    Private Shared Sub EditInTheSystemEditor(controller As QUAVOVEXFatController, spec As Specification, clause As Entity, item As Keyword)
        ' The editor opens for the job's only system, passed as the CommandParameter a ribbon
        ' button would carry.
        controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = spec.CacheAccessor.Read(Of SystemEntity)().Single()}, EventArgs.Empty)
        Dim fragment = New Xml.XmlDocument().CreateDocumentFragment()
        fragment.InnerXml = "<Txt>Value 9</Txt>"
        ' The keys GUID, EntID, data and innerText carry the item's ID, its clause's ID, the new
        ' XML fragment and its plain text.
        Dim edit As New Hashtable From {{"GUID", item.KeywordID.ToString()}, {"EntID", clause.EntityID.ToString()}, {"data", fragment}, {"innerText", "Value 9"}}
        ' The editor's private handler is invoked on the most recently opened editor, the one just
        ' shown, with "KeywordValue" naming the field being changed.
        GetType(ucSpecificationEditor).GetMethod("m_objUI_EditorItemUpdated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(ActiveEditors.GetInstance().SpecificationEditors.Last(), {"KeywordValue", edit})
    End Sub

End Class
