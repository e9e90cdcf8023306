Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro

''' <summary>
''' The backstage's publish tab and the ribbon's Duplicate on an open job, run in the program's
''' main window as the user does them (see NavigatorJobTests.InMainWindow).
''' </summary>
<Collection("DorvaBex job files")>
Public Class BackstageJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    <Fact>
    Public Sub PublishingTheJobAsRtfFromTheBackstageWritesItsClauses()
        Dim spec = JobWithRoofSection()
        Dim strTarget = Path.Combine(_folder, "published.rtf")
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                ' Registered before the export starts, because the save dialog opens during the
                ' click below.
                AnswerFileDialog(answers, strTarget)
                ' File > Publish, then Other formats > Clauses (RTF).
                RunCommand(frm.Office2007StartButton1)
                frm.Backstage.SelectedTab = frm.stiBackstagePublish
                Dim publish = frm.UcPublishBackstage1
                ' Returns a message rather than failing here, so the assertion after the window
                ' closes prints it.
                If Not publish.Enabled Then Return "the publish tab is disabled"
                ' The export's last message comes from its worker thread: answered there ("No": the file is not opened).
                Dim strBoxes As String = ""
                Dim lstAnswered As New List(Of Form)
                ' Every 200 ms the timer looks for message boxes owned by another thread
                ' (InvokeRequired). lstAnswered keeps a box from being answered twice across
                ' ticks.
                Using objBoxes As New Timer With {.Interval = 200}
                    AddHandler objBoxes.Tick, Sub()
                                                  For Each f In Application.OpenForms.Cast(Of Form).Where(Function(o) o.GetType().Name = "MessageBoxForm" AndAlso o.InvokeRequired AndAlso Not lstAnswered.Contains(o)).ToArray()
                                                      lstAnswered.Add(f)
                                                      ' The box's text is read from its private
                                                      ' msgbox_text field and collected for the assertion.
                                                      strBoxes &= CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                                      ' BeginInvoke runs the click on the box's own
                                                      ' thread. "&" is stripped because the button text
                                                      ' may carry a mnemonic marker.
                                                      f.BeginInvoke(New MethodInvoker(Sub() f.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "No").PerformClick()))
                                                  Next
                                              End Sub
                    objBoxes.Start()
                    Item(publish, "btnClausesRTF").RaiseClick()
                End Using
                ' The string starts with "True " only if the file dialog was answered, followed by
                ' the text of every box that was answered.
                Return answers.AllAnswered.ToString() & " " & strBoxes
            End Function)
        Assert.True(strResult.StartsWith("True ") AndAlso strResult.Contains("Specification succesfully exported"), strResult)
        Dim strRtf = File.ReadAllText(strTarget)
        Assert.Contains("Roof performance", strRtf)
        Assert.Contains("Value 2", strRtf)
    End Sub

    <Fact>
    Public Sub ASystemDuplicatedFromTheRibbonIsKeptWithTheJob()
        Dim spec = JobWithRoofSection()
        Dim strResult = NavigatorJobTests.InMainWindow(spec,
            Function(frm, controller, answers)
                ' The system's node must be selected for Duplicate to act on it.
                SelectInJob(frm, "Roof system")
                RunCommand(frm.biInsertUserCreatedContentDuplicate)
                ' Saved so the reopened file can show the duplicate.
                RunCommand(frm.biBackstageSave)
                Return "ok"
            End Function)
        spec = Reopen(spec)
        ' Excluded entities are left out so that only systems in the job are counted.
        Dim titles = spec.CacheAccessor.Read(Of SystemEntity)().Where(Function(e) Not e.IsExcluded).Select(Function(e) e.Title).ToList()
        spec.Close()
        Assert.True(strResult = "ok", strResult)
        Assert.Equal(2, titles.Count)
        ' Both the original and its duplicate have titles beginning with the original's.
        Assert.All(titles, Sub(t) Assert.StartsWith("Roof system", t))
    End Sub

    ''' <summary>Runs the command bound to the item (the DotNetBar stand-in does not enable such buttons).</summary>
    Private Shared Sub RunCommand(item As ButtonItem)
        ' DirectCast throws if the command is not a Command. An empty or disabled command fails
        ' with the item's name rather than doing nothing.
        Dim cmd = DirectCast(item.Command, Command)
        If cmd Is Nothing OrElse Not cmd.Enabled Then Throw New InvalidOperationException(item.Name & " has no enabled command")
        cmd.Execute(item)
    End Sub

    ''' <summary>A ButtonItem of a user control's designer (Friend WithEvents), as the user sees it.</summary>
    Private Shared Function Item(ctl As Control, strName As String) As ButtonItem
        Return DirectCast(ctl.GetType().GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ctl), ButtonItem)
    End Function

    ''' <summary>The file dialog (Mono's form, not public): the file name typed and confirmed.</summary>
    Private Shared Sub AnswerFileDialog(answers As FormAnswers, strFile As String)
        Const FLAGS = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim objStep As Action(Of Form) =
            Sub(f)
                ' The private owner field leads from the dialog's form to the FileDialog, whose
                ' name box and Save/Open button are also private fields.
                Dim dlg = f.GetType().GetField("owner", FLAGS).GetValue(f)
                CType(GetType(FileDialog).GetField("fileNameComboBox", FLAGS).GetValue(dlg), ComboBox).Text = strFile
                CType(GetType(FileDialog).GetField("openSaveButton", FLAGS).GetValue(dlg), Button).PerformClick()
            End Sub
        ' The form's type is not public, so FormAnswers.Answer is made generic over it by
        ' reflection.
        GetType(FormAnswers).GetMethod("Answer").MakeGenericMethod(GetType(Form).Assembly.GetType("System.Windows.Forms.CommonDialog+DialogForm")).Invoke(answers, {objStep})
    End Sub

    ''' <summary>A job whose work section stands under its group and subgroup in the job's CAWS classification.</summary>
    Private Function JobWithRoofSection() As Specification
        ' Default permissions are set before the job is opened in the main window.
        NorleZo.PermissionsManager.SharedManager.SetDefaultPermissions()
        Dim spec = NewJob()
        AddSystemWithClause(spec)
        Dim ws = spec.GetClassificationItemByNotation("A_B_C")
        Dim group = ClassificationItem.CreateCAWSGroup(spec, "A", "Walls")
        Dim subGroup = ClassificationItem.CreateCAWSSubGroup(spec, "A", "B", "External walls")
        ' The chain is group, then subgroup, then the work section "A_B_C", each item pointing to
        ' its parent by ID.
        subGroup.ParentClassificationItemID = group.ClassificationItemID
        ws.ParentClassificationItemID = subGroup.ClassificationItemID
        group.Add(False, Nothing, SaveListItemType.Structural)
        subGroup.Add(False, Nothing, SaveListItemType.Structural)
        Dim caws = Classification.GetCAWSClassification(spec)
        ' Every classification item, including the two new ones, is moved into the job's CAWS
        ' classification.
        For Each ci In spec.CacheAccessor.Read(Of ClassificationItem)() : ci.ClassificationID = caws.ClassificationID : Next
        spec.SaveListManager.SaveAll(Nothing)
        Return spec
    End Function

    ''' <summary>Selects the job navigator's node, as the user clicks it.</summary>
    Private Shared Sub SelectInJob(frm As frmMain, strText As String)
        Dim tree = DirectCast(frm.UcProjectNavigator1.Controls.Find("tvSpec", True).Single(), DevComponents.AdvTree.AdvTree)
        ' Expanding three times also opens nodes that only appear after their parent is expanded.
        ' ToList takes a snapshot, because expanding changes the tree during the loop.
        For i = 1 To 3
            For Each n In AllNodes(tree.Nodes).ToList() : n.Expand() : Next
        Next
        ' First throws if no node's text contains strText. The first match in depth-first order is
        ' selected.
        tree.SelectedNode = AllNodes(tree.Nodes).First(Function(n) n.Text.Contains(strText))
    End Sub

    Private Shared Function AllNodes(nodes As DevComponents.AdvTree.NodeCollection) As IEnumerable(Of DevComponents.AdvTree.Node)
        ' Yields each node followed by all its descendants, depth first, at any depth.
        Return nodes.Cast(Of DevComponents.AdvTree.Node).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

End Class
