Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro

''' <summary>
''' The main window's guidance panel and user notes on an open job: a clause selected in the job
''' navigator is shown in the panel, and a note is added to it, edited and deleted, kept in the job.
''' (Mono's browser loads no page: the test does what the page does, calling the manager, the
''' browser's scripting object, as the page's script and its note links do.)
''' </summary>
<Collection("DorvaBex job files")>
Public Class GuidanceJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    Private Const FLAGS = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>A job whose roof clause (A_B_C_10) stands under its work section, group and subgroup.</summary>
    Private Function JobWithRoofClause() As Specification
        NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
        Dim spec = NewJob()
        AddSystemWithClause(spec)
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

    ''' <summary>
    ''' The user selects the clause; the guidance page it asks for calls back on loading with the notation
    ''' that the manager handed the browser.
    ''' </summary>
    Private Shared Function ShowClauseGuidance(frm As frmMain, controller As QUAVOVEXFatController, Optional strTitle As String = "Roof performance") As String
        SelectInJob(frm, strTitle)
        Dim manager = GetType(QUAVOVEXFatController).GetField("_m_objQUAVOVEXGuidanceManager", FLAGS).GetValue(controller)
        Dim strNotation = CStr(GetType(QUAVOVEXGuidanceManager).GetField("m_strLastNotation", FLAGS).GetValue(manager))
        CallByName(frm.ucQuavovexGuidanceBrowser.ObjectForScripting, "OnGuidancePageLoad", CallType.Method, strNotation, QUAVOVEXGuidanceManager.UserGuidanceType.Entity, False)
        Return strNotation
    End Function

    ''' <summary>The note dialog's answer: the title, where it shows and the text (Mono's editor page gives none).</summary>
    Private Shared Sub WriteNote(f As frmAddGuidanceComment, strTitle As String, strBodyXML As String, Optional strShowIn As String = Nothing)
        FormAnswers.Find(Of TextBox)(f, "txtTitle").Text = strTitle
        If strShowIn IsNot Nothing Then
            Dim cbo = FormAnswers.Find(Of ComboBox)(f, "cboShowIn")
            cbo.SelectedIndex = cbo.Items.Cast(Of Object).ToList().FindIndex(Function(o) o.ToString() = strShowIn)
        End If
        f.CommentBodyXML = strBodyXML
        FormAnswers.Click(f, "btnOK")
    End Sub

    ''' <summary>The clause's notes as the job keeps them, after reopening it.</summary>
    Private Function KeptNotes(spec As Specification, Optional strTitle As String = "Roof performance") As String
        Dim kept = _specMan.OpenSpecification(spec.URL)
        Dim clause = kept.CacheAccessor.Read(Of Entity)().Single(Function(e) e.Title = strTitle)
        Dim strNotes = String.Join(",", kept.GetUserGuidance().Where(Function(g) g.EntityID = clause.EntityID).Select(Function(g) g.Title & ":" & XElement.Parse(g.BodyXml).Value & ":" & g.Notation))
        kept.Close()
        Return strNotes
    End Function

    <Fact>
    Public Sub AClauseSelectedInTheJobNavigatorIsShownInTheGuidancePanelReadyForNotes()
        Dim strResult = NavigatorJobTests.InMainWindow(JobWithRoofClause(),
            Function(frm, controller, answers)
                Dim strBefore = frm.biGuidanceAddNote.Command.Enabled.ToString()
                Dim strNotation = ShowClauseGuidance(frm, controller)
                Return String.Join("|", strBefore, strNotation, frm.biGuidanceAddNote.Command.Enabled, frm.biInsertGuidanceAddUserNote.Command.Enabled)
            End Function)
        Assert.True(strResult = "False|A_B_C_10|True|True", strResult)
    End Sub

    <Fact>
    Public Sub ANoteAddedFromTheRibbonOnALibraryClauseAndEditedFromThePanelIsKeptInTheJob()
        NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
        Dim spec = NewJob()
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                NavigatorJobTests.AddMasonrySystem(frm)
                ShowClauseGuidance(frm, controller, "Clay facing brickwork")
                answers.Answer(Of frmAddGuidanceComment)(Sub(f) WriteNote(f, "Samples", "<Body>Check brick samples</Body>", "This job only"))
                DirectCast(frm.biInsertGuidanceAddUserNote.Command, Command).Execute(frm.biInsertGuidanceAddUserNote)
                Dim note = spec.GetUserGuidance().Single()
                ' The note's Edit link on the page.
                answers.Answer(Of frmAddGuidanceComment)(Sub(f) WriteNote(f, FormAnswers.Find(Of TextBox)(f, "txtTitle").Text & " and panels", "<Body>Check brick samples and panels</Body>"))
                CallByName(frm.ucQuavovexGuidanceBrowser.ObjectForScripting, "OnEditProjectCommentClick", CallType.Method, note.UserGuidanceID.ToString(), note.EntityID.ToString(), "ENTITY")
                ' And from the specification editor, whose tab manager hands the note to the controller.
                answers.Answer(Of frmAddGuidanceComment)(Sub(f) WriteNote(f, FormAnswers.Find(Of TextBox)(f, "txtTitle").Text & ", mortar", "<Body>Check brick samples, panels and mortar</Body>"))
                GetType(QUAVOVEXFatController).GetMethod("m_objDocumentTabManager_EditUserGuidanceNote", FLAGS).Invoke(controller, {Nothing, spec.CacheAccessor.Read(Of Entity)().Single(Function(e) e.Title = "Clay facing brickwork"), note})
                ' The manager writes the note at once: the file has it before any save.
                Return answers.AllAnswered.ToString() & " / " & KeptNotes(spec, "Clay facing brickwork")
            End Function)
        Assert.True(strResult = "True / Samples and panels, mortar:Check brick samples, panels and mortar:25_10_30_110", strResult)
    End Sub

    ''' <summary>Presses the button of the message box that the code shows next (Mono's message box is a form of its own).</summary>
    Private Shared Sub AnswerMessageBox(strButton As String)
        Dim tBox = GetType(MessageBox).GetNestedType("MessageBoxForm", Reflection.BindingFlags.NonPublic)
        Dim onIdle As EventHandler = Nothing
        onIdle = Sub()
                     Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType() Is tBox AndAlso f.Visible)
                     If box Is Nothing Then Return
                     RemoveHandler Application.Idle, onIdle
                     box.Controls.OfType(Of Button).Single(Function(b) b.Text.Replace("&", "") = strButton).PerformClick()
                 End Sub
        AddHandler Application.Idle, onIdle
    End Sub

    ''' <summary>
    ''' A job reopened while another connection holds its file, as the validate poll's commit does while
    ''' the empty values check reads it at the open: its notes are read at once, not found missing.
    ''' </summary>
    <Fact>
    Public Sub TheNotesOfAJobReopenedWhileItsFileIsHeldAreReadAtOnce()
        Dim spec = JobWithRoofClause()
        Dim clause = spec.CacheAccessor.Read(Of Entity)().Single(Function(e) e.Title = "Roof performance")
        For Each strTitle In {"Falls", "Outlets"}
            Dim note = UserGuidance.CreateUserGuidance(spec)
            note.Title = strTitle
            note.BodyXml = "<Body>Check the " & strTitle & "</Body>"
            note.AddedBy = "tester@example.org"
            note.SetParent(clause, clause.GuidanceID)
            note.Add()
        Next
        spec.SaveListManager.SaveAll(Nothing)
        Dim kept = Reopen(spec)
        Dim held As New Threading.ManualResetEventSlim()
        Dim writer = Threading.Tasks.Task.Run(
            Sub()
                Using conn = Factories.ConnectionFactory.GetIDBConnection(kept.URL), cmd = conn.CreateCommand()
                    conn.Open()
                    cmd.CommandText = "BEGIN EXCLUSIVE"
                    cmd.ExecuteNonQuery()
                    held.Set()
                    Threading.Thread.Sleep(1500)
                    cmd.CommandText = "COMMIT"
                    cmd.ExecuteNonQuery()
                End Using
            End Sub)
        held.Wait()
        Dim strNotes = String.Join(",", kept.GetUserGuidance().Select(Function(g) g.Title).OrderBy(Function(t) t))
        writer.Wait()
        kept.Close()
        Assert.Equal("Falls,Outlets", strNotes)
    End Sub

    <Fact>
    Public Sub ANoteDeletedFromThePanelLeavesTheJob()
        Dim spec = JobWithRoofClause()
        Dim clause = spec.CacheAccessor.Read(Of Entity)().Single(Function(e) e.Title = "Roof performance")
        Dim note = UserGuidance.CreateUserGuidance(spec)
        note.Title = "Falls"
        note.BodyXml = "<Body>Check the falls</Body>"
        note.AddedBy = "tester@example.org"
        note.DateAdded = Date.Now
        note.SetParent(clause, clause.GuidanceID)
        note.Add()
        spec.SaveListManager.SaveAll(Nothing)
        Dim strBefore = String.Join(",", clause.GetUserGuidance().Select(Function(g) g.Title))
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                ShowClauseGuidance(frm, controller)
                ' The note's Delete link on the page, and Yes to the question.
                AnswerMessageBox("Yes")
                CallByName(frm.ucQuavovexGuidanceBrowser.ObjectForScripting, "OnDeleteProjectCommentClick", CallType.Method, note.UserGuidanceID.ToString(), clause.EntityID.ToString(), "ENTITY", note.Title)
                Return "ok"
            End Function)
        strResult = String.Join(" / ", strBefore, strResult, KeptNotes(spec))
        Assert.True(strResult = "Falls / ok / ", strResult)
    End Sub

End Class
