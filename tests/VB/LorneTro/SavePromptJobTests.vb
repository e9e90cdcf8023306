Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro
Imports QuataLix

''' <summary>
''' The save prompt of one editor answered Save on closing a job, run in the program's main window
''' (see NavigatorJobTests.InMainWindow).
''' </summary>
<Collection("DorvaBex job files")>
Public Class SavePromptJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    <Fact>
    Public Sub SaveOnClosingTheJobSavesTheItemsEditClosesTheJobAndLeavesTheWindowEnabled()
        Dim spec = NewJob()
        Dim clause = AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        Dim item = clause.GetKeywords().First(Function(k) k.KeywordName = "Item 1")
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                controller.ShowSystemEditor(New ButtonItem() With {.CommandParameter = spec.CacheAccessor.Read(Of SystemEntity)().Single()}, EventArgs.Empty)
                ' The item's new value, as the editor's page sends it when the user leaves the item.
                Dim fragment = New Xml.XmlDocument().CreateDocumentFragment()
                fragment.InnerXml = "<Txt>Value 9</Txt>"
                Dim edit As New Hashtable From {{"GUID", item.KeywordID.ToString()}, {"EntID", clause.EntityID.ToString()}, {"data", fragment}, {"innerText", "Value 9"}}
                GetType(ucSpecificationEditor).GetMethod("m_objUI_EditorItemUpdated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(ActiveEditors.GetInstance().SpecificationEditors.Last(), {"KeywordValue", edit})
                answers.Answer(Of ElteNex.UI.frmSaveChanges)(Sub(f) FormAnswers.Click(f, "btnSave"))
                NavigatorJobTests.Press(frm.biBackstageClose)
                Return String.Join("|", answers.AllAnswered, controller.SpecURL, frm.Enabled)
            End Function)
        Dim kept = _specMan.OpenSpecification(spec.URL)
        kept.CacheAccessor.LoadEntityIntoCache(kept.GetEntityByID(clause.EntityID))
        strResult &= "|" & kept.GetKeywordByID(item.KeywordID).KeywordValue
        kept.Close()
        Assert.True(strResult = "True|No file open|True|<Txt>Value 9</Txt>", strResult)
    End Sub

End Class
