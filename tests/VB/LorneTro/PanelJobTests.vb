Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DorvaBex
Imports LorneTro

''' <summary>
''' Jobs of the main window's ribbon, backstage and panels, run in the program's own window (as
''' MainWindowTests starts it) with the managers its controller builds and joins.
''' </summary>
<Collection("DorvaBex job files")>
Public Class PanelJobTests
    Inherits JobTestBase
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' Runs the main window to its read-only start, signs in with the test's own licence (the
    ''' stand-in refuses every sign-in), opens strJob when given, and runs the job on the window's
    ''' thread. Gives "ok" or what went wrong.
    ''' </summary>
    Private Shared Function RunJob(strJob As String, job As Action(Of frmMain, FormAnswers)) As String
        ' Stays Nothing until the timer's handler runs, and the caller reads it only after
        ' Application.Run returns, when the window has closed.
        Dim strResult As String = Nothing
        Using answers As New FormAnswers()
            ' Each answer is given to the form of that type when it opens, and the timer below
            ' waits until every one of them has been used.
            answers.Answer(Of ServiceMessages.frmServiceMessageDialog)(Sub(f) FormAnswers.Click(f, "btnClose"))
            answers.Answer(Of NorleZo.frmQUAVOVEXAccSignIn)(Sub(f) FormAnswers.Click(f, "btnReadOnly"))
            ' The program's App.config gives the telemetry its key (it sends to 127.0.0.1); the test host's has none.
            Dim fldKey = GetType(JalriVik.Insights.Client.Telemetry).GetField("Key", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            ' Single fails unless the config holds exactly one add element with that key, and the
            ' test then fails before the window opens.
            fldKey.SetValue(Nothing, XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LorneTro.exe.config")).Descendants("add").Single(Function(x) x.@key = "InstrumentationKey").@value)
            Dim frm As frmMain = MainWindowTests.ProgramMainWindow()
            ' This is the deadline for the start: after 30 s the job runs even if the start's
            ' forms or the read-only button never came.
            Dim dtEnd As Date = Now.AddSeconds(30)
            ' This is a Windows Forms timer, so its Tick runs on the window's thread inside
            ' Application.Run, where the job must run.
            Dim objCheck As New Timer With {.Interval = 200}
            AddHandler objCheck.Tick, Sub()
                                          ' Returns to keep waiting until the start's forms are
                                          ' all answered and the read-only button shows, or until
                                          ' the deadline passes.
                                          If Not (answers.AllAnswered AndAlso frm.biReadOnly.Visible) AndAlso Now < dtEnd Then Return
                                          ' Stopped before the job runs, so a job that pumps
                                          ' messages cannot enter this handler a second time.
                                          objCheck.Stop()
                                          Try
                                              Dim objController = QUAVOVEXFatController.SharedController
                                              ' A completed sign-in is given here, so the later
                                              ' steps run with a licence and a user.
                                              objController.LoginComplete(New NorleZo.LicenceInfo With {.TechnicalContent = 7,
                                                  .CurrentUser = New NorleZo.SeatInfo With {.EmailAddress = "tester@example.org", .DID = "tester"}})
                                              If strJob IsNot Nothing Then
                                                  ' Registered before the Open click, so the
                                                  ' framework's file dialog that the click shows is
                                                  ' filled in with strJob and accepted.
                                                  AnswerFileDialog(answers, strJob)
                                                  frm.biBackstageOpen.RaiseClick()
                                                  ' Proves the controller opened that very file; a
                                                  ' mismatch throws and is reported like any other
                                                  ' failure.
                                                  Assert.Equal(strJob, QUAVOVEXFatController.SharedController.SpecURL)
                                              End If
                                              job(frm, answers)
                                              ' Set only when the job returns without throwing.
                                              strResult = "ok"
                                              ' The document is closed after "ok" is set, so a
                                              ' failure here is caught but, through If below,
                                              ' leaves "ok" in place.
                                              QUAVOVEXFatController.SharedController.CloseDocument()
                                          Catch ex As Exception
                                              ' If keeps the first value that is not Nothing, so
                                              ' the exception's text is kept only when no result
                                              ' was set before.
                                              strResult = If(strResult, ex.ToString())
                                          End Try
                                          ' Closing the window in every case ends Application.Run,
                                          ' so RunJob returns.
                                          frm.Close()
                                      End Sub
            objCheck.Start()
            ' Blocks until the Tick handler closes the window.
            Application.Run(frm)
        End Using
        Return strResult
    End Function

    ''' <summary>A job with a system and its clause, saved and closed.</summary>
    Private Function SavedJob() As String
        ' The job is saved to its file and closed, so RunJob can open it again from the path
        ' returned.
        Dim spec = NewJob()
        AddSystemWithClause(spec)
        spec.SaveListManager.SaveAll(Nothing)
        Dim strPath = spec.URL
        spec.Close()
        Return strPath
    End Function

    <Fact>
    Public Sub TheStatusBarShowsTheEmptyValuesOfTheJobOnceItIsOpen()
        Dim spec = NewJob()
        Dim emptyItem = AddSystemWithClause(spec).GetKeywords().First(Function(k) k.KeywordName = "Item 2")
        ' An empty Txt value makes this item the job's single empty value, which is the count the
        ' status text reports.
        emptyItem.KeywordValue = "<Txt />"
        emptyItem.Update()
        spec.SaveListManager.SaveAll(Nothing)
        Dim strPath = spec.URL
        spec.Close()
        ' Read as the open ends, before the window's thread takes another message.
        Dim strShown As String = Nothing
        ' The null-conditional gives Nothing when the item has no super tooltip, and the check
        ' below then fails with both parts shown.
        Dim strResult = RunJob(strPath, Sub(frm, answers) strShown = frm.sttValidateTooltip.GetSuperTooltip(frm.biEmptyValuesStatus)?.BodyText)
        ' Both parts go into the message, so a failure of either one shows the other as well.
        Assert.True(strResult = "ok" AndAlso strShown = "1 empty value was found in the job. Click to view it.", strResult & " / " & strShown)
    End Sub

    ''' <summary>The framework's own dialogs (Mono), whose form types are not public.</summary>
    Private Shared Sub AnswerFrameworkForm(answers As FormAnswers, strType As String, objStep As Action(Of Form))
        ' Answer(Of T) is made for a type found by name in the Windows Forms assembly, because
        ' that type cannot be written in code; a name the assembly does not hold gives Nothing and
        ' makes the call fail.
        GetType(FormAnswers).GetMethod("Answer").MakeGenericMethod(GetType(Form).Assembly.GetType(strType)).Invoke(answers, {objStep})
    End Sub

    Private Shared Sub AnswerFileDialog(answers As FormAnswers, strFile As String)
        Const FLAGS = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        AnswerFrameworkForm(answers, "System.Windows.Forms.CommonDialog+DialogForm",
            Sub(f)
                ' The dialog form's private owner field holds the FileDialog that showed it.
                Dim dlg = f.GetType().GetField("owner", FLAGS).GetValue(f)
                ' The name is typed into the dialog's file box and its open button is clicked, as
                ' the user would do.
                CType(GetType(FileDialog).GetField("fileNameComboBox", FLAGS).GetValue(dlg), ComboBox).Text = strFile
                CType(GetType(FileDialog).GetField("openSaveButton", FLAGS).GetValue(dlg), Button).PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub ANewMilestoneFromTheRibbonIsKeptWithTheJob()
        Dim strJob = SavedJob()
        Dim strResult = RunJob(strJob,
            Sub(frm, answers)
                answers.Answer(Of FenviTo.frmCreateRevisionLabel)(
                    Sub(f)
                        FormAnswers.Find(Of TextBox)(f, "txtCode").Text = "A"
                        FormAnswers.Find(Of ComboBox)(f, "cmbLabel").Text = "Stage 2 - Concept Design"
                        FormAnswers.Find(Of CheckBox)(f, "chkBackup").Checked = False
                        FormAnswers.Click(f, "btnCreate")
                        ' It is made in the background, behind the program's progress dialog.
                        Dim dtEnd = Now.AddSeconds(20)
                        ' Gives the progress dialog time to appear; polling at once could find
                        ' none visible and end the wait before the work starts.
                        Threading.Thread.Sleep(300)
                        ' Ends when no progress dialog is visible or after 20 s, and DoEvents lets
                        ' the background work report back to this thread.
                        Do Until Not Application.OpenForms.OfType(Of SollaZa.ControlForms.frmCacheProgress).Any(Function(p) p.Visible) OrElse Now > dtEnd
                            Application.DoEvents()
                            Threading.Thread.Sleep(20)
                        Loop
                        ' The milestone form is closed only once the work behind it has ended.
                        FormAnswers.Click(f, "btnClose")
                    End Sub)
                frm.biInsertMilestonesNewMilestone.RaiseClick()
                ' Fails when clicking the button showed no milestone form.
                Assert.True(answers.AllAnswered, "the new-milestone form came")
                ' The milestone is kept with the user's next save.
                frm.biSave.RaiseClick()
            End Sub)
        Assert.True(strResult = "ok", strResult)
        ' The job is reopened from its file, so the label counts only if the save reached it; the
        ' single prefix expected is the code typed above.
        Dim job = _specMan.OpenSpecification(strJob)
        Assert.Equal({"A"}, job.GetAllRevisionLabels().Select(Function(l) l.Prefix))
        job.Close()
    End Sub

    <Fact>
    Public Sub TheDictionaryButtonOpensTheCustomWordList()
        Dim strResult = RunJob(Nothing,
            Sub(frm, answers)
                ' Cancel closes the word list without changing it.
                answers.Answer(Of SelvoTo.frmWordList)(Sub(f) FormAnswers.Click(f, "btnCancel"))
                frm.biReviewProofingDictionary.RaiseClick()
                Assert.True(answers.AllAnswered, "the word list came")
            End Sub)
        Assert.True(strResult = "ok", strResult)
    End Sub

End Class
