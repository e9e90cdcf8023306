Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports LorneTro

Namespace LorneTroTests

    ''' <summary>
    ''' The main window's jobs on job files (new, save, open, close, stage, options), run from the
    ''' program's main window as the program makes it. The licence stand-in refuses every sign-in, so the
    ''' window opens read only; the tests then hand the controller a licence of their own.
    ''' </summary>
    <Collection("DorvaBex job files")>
    Public Class JobFileTests
        Implements IClassFixture(Of StandInServer)

        ''' <summary>
        ''' xUnit makes a new instance of the class for each test, so every test gets its own folder
        ''' under the temp path, named by a fresh GUID, and files such as "001 BlankSpec.spex" made
        ''' by different tests never meet.
        ''' </summary>
        Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "JobFileTests", Guid.NewGuid().ToString("N"))

        Public Sub New()
            ' The folder must exist before any dialog is answered, because the save dialog and the
            ' wizard's file location both point into it.
            Directory.CreateDirectory(_folder)
        End Sub

        <Fact>
        Public Sub ANewQuickJobTakesTheContractSectionsIsSavedAsAFileAndClosed()
            ' The name typed into the save dialog; after the save, the window's SpecURL must equal
            ' it exactly.
            Dim strTarget = Path.Combine(_folder, "Saved job.spex")
            Dim strResult = RunSignedIn(
                Sub(answers)
                    ' OK is pressed only once the sections list has items, so the quick job is
                    ' made with the listed sections whose first clause, 00_10_10, is checked after
                    ' the window closes.
                    answers.Answer(Of frmNewQuick)(Sub(f)
                                                       WaitFor(Function() f.lvSections.Items.Count > 0)
                                                       FormAnswers.Click(f, "btnOK")
                                                   End Sub)
                    AnswerFileDialog(answers, strTarget)
                End Sub,
                Function(frm, ctl)
                    Press(frm.biHomeNewJobNew)
                    ' Each step checks its own effect and returns a message naming the step that
                    ' failed, so the assertion's text shows where the run stopped.
                    If Not ctl.SaveAsCommand.Enabled Then Return "no quick job open"
                    Press(frm.biBackstageSaveAs)
                    If ctl.SpecURL <> strTarget Then Return "saved as " & ctl.SpecURL
                    Press(frm.biBackstageClose)
                    Return ctl.SpecURL
                End Function)
            ' With no job open, SpecURL reads "No file open", so this value shows that the close
            ' ended the job after a save to the right path.
            Assert.True(strResult = "No file open", strResult)
            ' The file is opened again by a spec manager of its own, outside the window, to see
            ' what was really written to disk.
            Dim job = New DorvaBex.QUAVOVEXSpecMan("tester@example.org", "tester", "licence", 7, Nothing).OpenSpecification(strTarget)
            Assert.Equal("BlankSpec", job.Title)
            Assert.Equal("Project particulars", job.GetClassificationItemByNotation("00_10_10")?.Title)
            job.Close()
        End Sub

        <Fact>
        Public Sub AnOlderJobOpensFromTheOpenDialogAndTheRecentListItsStageIsSetToFullAndTheProgramExits()
            Dim strJob = Path.Combine(_folder, "Tower.spex")
            Dim objSpecMan = New DorvaBex.QUAVOVEXSpecMan("tester@example.org", "tester", "licence", 7, Nothing)
            ' The new file is closed at once so that the schema change below and the window's open
            ' dialog can reach it.
            objSpecMan.CreateNewSpecificationFile(strJob, "T-1", "Tower").Close()
            ' A job of the schema before this one: it is brought up to date as it opens.
            Using conn = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(strJob), cmd = conn.CreateCommand()
                conn.Open()
                cmd.CommandText = "UPDATE Document SET DatabaseVersion = @version"
                ' The parameter comes from the same factory as the connection, so it suits the
                ' file's database provider.
                cmd.Parameters.Add(DorvaBex.Factories.ConnectionFactory.GetIDBParameter(strJob, "@version", "1.4.0.0"))
                cmd.ExecuteNonQuery()
            End Using
            Dim bExited As Boolean
            Dim strResult = RunSignedIn(
                Sub(answers)
                    AnswerFileDialog(answers, strJob)
                    AnswerMessageBox(answers, "No") ' "New milestone?"
                End Sub,
                Function(frm, ctl)
                    ' The flag is set when the main window closes on Exit and is read only after
                    ' Application.Run has returned.
                    AddHandler frm.FormClosed, Sub() bExited = True
                    Press(frm.biBackstageOpen)
                    If ctl.SpecURL <> strJob Then Return "not opened: " & ctl.SpecURL
                    Press(frm.biHomeStageFull)
                    ' Choosing Full must uncheck Performance; if both stayed checked, the run
                    ' stops here with that message.
                    If ctl.PerformanceStageCommand.Checked Then Return "Performance still checked"
                    Press(frm.biBackstageClose)
                    Press(frm.Office2007StartButton1) ' the backstage shows the recent jobs
                    ' Each recent item carries its job's full path as its CommandParameter;
                    ' FirstOrDefault returns Nothing when no item matches, which gives the message
                    ' below.
                    Dim objRecent = frm.ipRecentDocuments.Items.OfType(Of ButtonItem)().FirstOrDefault(Function(i) CStr(i.CommandParameter) = strJob)
                    If objRecent Is Nothing Then Return "not in the recent list"
                    Press(objRecent)
                    If ctl.SpecURL <> strJob Then Return "recent job not opened: " & ctl.SpecURL
                    ' The stage is read after the job is opened again from the recent list, so
                    ' Full must have been kept in the file by the close.
                    Dim strStage = If(ctl.FullStageCommand.Checked, "Full", "not Full")
                    ' Exit closes the main window, which ends Application.Run in RunSignedIn, so
                    ' nothing after this press runs in the window.
                    Press(frm.biBackstageExit)
                    Return strStage
                End Function)
            Assert.True(strResult = "Full", strResult)
            Assert.True(bExited)
            Dim job = objSpecMan.OpenSpecification(strJob)
            Assert.Equal(DorvaBex.Specification.enumStages.Full, job.Stage)
            Assert.Equal(("Tower", "1.5.0.0"), (job.Title, job.DatabaseVersion))
            job.Close()
        End Sub

        <Fact>
        Public Sub TheWizardMakesTheJobInTheChosenFolderWithTheContractSectionsAndItRefreshes()
            Dim strResult = RunSignedIn(
                Sub(answers)
                    answers.Answer(Of frmNew)(Sub(f)
                                                  ' More than two contract items are awaited because
                                                  ' the last one is chosen below and index 1 is the
                                                  ' contract selector; the sections list must also be
                                                  ' filled.
                                                  WaitFor(Function() f.lvSections.Items.Count > 0 AndAlso f.cbAddContract.Items.Count > 2)
                                                  f.txtFileLocation.Text = _folder
                                                  ' Stage index 0 is the one the job then shows as
                                                  ' Performance, as the later check reads it.
                                                  f.cbCurrentStage.SelectedIndex = 0
                                                  f.cbAddContract.SelectedIndex = f.cbAddContract.Items.Count - 1
                                                  FormAnswers.Click(f, "btnOK")
                                              End Sub)
                    ' The contract's own sections are offered next.
                    answers.Answer(Of FenneTro.frmSelectContract)(Sub(f)
                                                                      ' OK is enabled only once the dialog is ready, so
                                                                      ' the wait covers both the section list and the
                                                                      ' button.
                                                                      WaitFor(Function() FormAnswers.Find(Of CheckedListBox)(f, "clbSections").Items.Count > 0 AndAlso FormAnswers.Find(Of Button)(f, "btnOK").Enabled)
                                                                      FormAnswers.Click(f, "btnOK")
                                                                  End Sub)
                End Sub,
                Function(frm, ctl)
                    Press(frm.biHomeNewJobWizard)
                    ' The wizard names the file "001 BlankSpec.spex" in the chosen folder; any
                    ' other path is reported.
                    If ctl.SpecURL <> Path.Combine(_folder, "001 BlankSpec.spex") Then Return "made: " & ctl.SpecURL
                    Press(frm.biHomeRefreshJob)
                    ' The stage is read after the refresh, so the Performance choice from the
                    ' wizard must survive it.
                    Dim strStage = If(ctl.PerformanceStageCommand.Checked, "Performance", "not Performance")
                    Press(frm.biSaveAll) ' the sections wait in the save list
                    Press(frm.biBackstageClose)
                    Return strStage
                End Function)
            Assert.True(strResult = "Performance", strResult)
            Dim job = New DorvaBex.QUAVOVEXSpecMan("tester@example.org", "tester", "licence", 7, Nothing).OpenSpecification(Path.Combine(_folder, "001 BlankSpec.spex"))
            Assert.Equal("Project particulars", job.GetClassificationItemByNotation("00_10_10")?.Title)
            ' The chosen contract's details are written into the job.
            Assert.Equal("Minor works contract", XElement.Parse(job.ContractInfo).Elements("Pr").Single(Function(p) p.@ID = "CNS12").<PrV>.<Txt>.Value)
            job.Close()
        End Sub

        <Fact>
        Public Sub TheWizardWithTheContractSelectorChoiceMakesTheJobWithTheAutomaticSections()
            Dim strResult = RunSignedIn(
                Sub(answers)
                    answers.Answer(Of frmNew)(Sub(f)
                                                  WaitFor(Function() f.lvSections.Items.Count > 0 AndAlso f.cbAddContract.Items.Count > 2)
                                                  f.txtFileLocation.Text = _folder
                                                  f.cbAddContract.SelectedIndex = 1 ' "Using the contract selector"
                                                  FormAnswers.Click(f, "btnOK")
                                              End Sub)
                End Sub,
                Function(frm, ctl)
                    Press(frm.biHomeNewJobWizard)
                    ' The same file name as in the other wizard test is safe because each test has
                    ' its own folder.
                    If ctl.SpecURL <> Path.Combine(_folder, "001 BlankSpec.spex") Then Return "made: " & ctl.SpecURL
                    Press(frm.biSaveAll)
                    Press(frm.biBackstageClose)
                    Return ctl.SpecURL
                End Function)
            ' Reaching "No file open" shows that the save and the close both ran, with no dialog
            ' in the way.
            Assert.True(strResult = "No file open", strResult)
            Dim job = New DorvaBex.QUAVOVEXSpecMan("tester@example.org", "tester", "licence", 7, Nothing).OpenSpecification(Path.Combine(_folder, "001 BlankSpec.spex"))
            Assert.Equal("Project particulars", job.GetClassificationItemByNotation("00_10_10")?.Title)
            job.Close()
        End Sub

        <Fact>
        Public Sub OptionsTestTheConnectionAndKeepTheSilentLoginsStorageAndSaveRemindersAndExitEndsTheProgram()
            Dim strTested As String = Nothing
            Dim strResult = RunSignedIn(
                Sub(answers)
                    ' The test's message comes while the step runs, so the step runs after this answer.
                    answers.Answer(Of frmOptions)(Sub(f) f.BeginInvoke(Sub()
                                                                           f.biProxy.RaiseClick()
                                                                           f.rbNoProxy.Checked = True
                                                                           f.btnTest.PerformClick()
                                                                           ' The spaces around the name are typed on purpose:
                                                                           ' the kept CISUsername is expected as "cis-user",
                                                                           ' without them.
                                                                           f.txtCISUsername.Text = " cis-user "
                                                                           f.txtDocuments.Text = _folder
                                                                           f.cbEnableSaveReminder.Checked = True
                                                                           f.saveReminderPeriod.Value = 15
                                                                           FormAnswers.Click(f, "btnOK")
                                                                       End Sub))
                    ' Mono's message box form is not public; its text is read from the private
                    ' field msgbox_text, and its single button, the OK of the connection test's
                    ' message, is pressed.
                    AnswerFrameworkForm(answers, "System.Windows.Forms.MessageBox+MessageBoxForm",
                                        Sub(f)
                                            strTested = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                            f.Controls.OfType(Of Button)().Single().PerformClick()
                                        End Sub)
                End Sub,
                Function(frm, ctl)
                    Press(frm.biBackstageOptions)
                    Press(frm.biBackstageExit)
                    ' The settings are read after Exit has closed the window, so they show what
                    ' the Options dialog's OK stored, not what the form shows.
                    Return $"{frm.IsDisposed}; {strTested}; {ElteNex.Settings.SilentLoginSettings.CISUsername}; {ElteNex.Settings.StorageSettings.Documents = _folder}; " &
                           $"{ElteNex.Settings.BasicSettings.EnableSaveReminders} {ElteNex.Settings.BasicSettings.SaveReminderPeriod}"
                End Function)
            ' Expected: the window disposed, the connection test's message, the trimmed user name,
            ' the documents folder kept, and reminders on every 15 minutes.
            Assert.True(strResult = "True; Test connection succeeded; cis-user; True; True 15", strResult)
        End Sub

        <Fact>
        Public Sub AManualProxyChosenAfterNoProxyIsKeptAndShownAgain()
            Dim strShown As String = Nothing
            Dim strResult = RunSignedIn(
                Sub(answers)
                    answers.Answer(Of frmOptions)(Sub(f)
                                                      f.biProxy.RaiseClick()
                                                      f.rbNoProxy.Checked = True
                                                      FormAnswers.Click(f, "btnOK")
                                                  End Sub)
                    ' Local addresses bypass the proxy, so the test's own services are still reached directly.
                    answers.Answer(Of frmOptions)(Sub(f)
                                                      f.biProxy.RaiseClick()
                                                      f.rbManualProxy.Checked = True
                                                      ' A loopback address and port for the manual proxy;
                                                      ' together with the bypass box below, local services
                                                      ' are still reached directly.
                                                      f.txtAddress.Text = "127.0.0.1"
                                                      f.txtPort.Text = "3128"
                                                      f.chkBypass.Checked = True
                                                      f.rbWindowsAuth.Checked = True
                                                      FormAnswers.Click(f, "btnOK")
                                                  End Sub)
                    ' Seen again, then set back to no proxy.
                    answers.Answer(Of frmOptions)(Sub(f)
                                                      f.biProxy.RaiseClick()
                                                      strShown = $"{f.rbManualProxy.Checked} {f.txtAddress.Text}:{f.txtPort.Text}"
                                                      ' Set back to no proxy so the settings left after
                                                      ' this test carry no proxy.
                                                      f.rbNoProxy.Checked = True
                                                      FormAnswers.Click(f, "btnOK")
                                                  End Sub)
                End Sub,
                Function(frm, ctl)
                    Press(frm.biBackstageOptions)
                    Press(frm.biBackstageOptions)
                    Press(frm.biBackstageOptions)
                    Return strShown
                End Function)
            Assert.True(strResult = "True 127.0.0.1:3128", strResult)
        End Sub

        <Fact>
        Public Sub SigningOutLeavesTheProgramReadOnlyAndOffersSignInAgain()
            Dim strResult = RunSignedIn(
                Sub(answers)
                End Sub,
                Function(frm, ctl)
                    frm.biSignOut.RaiseClick()
                    ' Signing out must turn on read-only mode, show its indicator, enable sign-in
                    ' and disable sign-out, read as "True True True False".
                    Return $"{ctl.LicenseInfo.ReadOnlyMode} {frm.biReadOnly.Visible} {ctl.LoginCommand.Enabled} {ctl.LogoutCommand.Enabled}"
                End Function)
            Assert.True(strResult = "True True True False", strResult)
        End Sub

        ''' <summary>
        ''' Starts the main window, lets it open read only, gives the controller the test's licence and
        ''' runs the job on the window's own thread; the dialogs it opens are answered as set up.
        ''' </summary>
        Private Shared Function RunSignedIn(setUp As Action(Of FormAnswers), job As Func(Of frmMain, QUAVOVEXFatController, String)) As String
            ' Any exception while starting or running the window becomes the result text, so the
            ' test's assertion shows it rather than failing elsewhere.
            Try
                Using answers As New FormAnswers()
                    ' These two answers cover the window's start: the service messages are closed,
                    ' and the refused sign-in is answered with Read only.
                    answers.Answer(Of ServiceMessages.frmServiceMessageDialog)(Sub(f) FormAnswers.Click(f, "btnClose"))
                    answers.Answer(Of NorleZo.frmQUAVOVEXAccSignIn)(Sub(f) FormAnswers.Click(f, "btnReadOnly"))
                    UseTheProgramsTelemetryKey()
                    ' The window is made as the program makes it; its controller is read later
                    ' from SharedController.
                    Dim frm As frmMain = MainWindowTests.ProgramMainWindow()
                    Dim strResult As String = Nothing
                    ' The window has 30 seconds to reach read-only mode before the check gives up.
                    Dim dtEnd As Date = Now.AddSeconds(30)
                    ' A Windows Forms timer ticks on the window's thread, so the job runs there as
                    ' a user's clicks would.
                    Dim objCheck As New Timer With {.Interval = 200}
                    AddHandler objCheck.Tick, Sub()
                                                  ' Ready means both start answers are used and the
                                                  ' read-only indicator shows; only then is the test's
                                                  ' licence handed over.
                                                  If answers.AllAnswered AndAlso frm.biReadOnly.Visible Then
                                                      ' The timer stops before the job runs, because the
                                                      ' job pumps messages through WaitFor and dialogs,
                                                      ' and another tick would start the job again.
                                                      objCheck.Stop()
                                                      Dim ctl = QUAVOVEXFatController.SharedController
                                                      ' A successful licence with technical content 7 and
                                                      ' a test user, the same values the tests use for
                                                      ' their own spec managers.
                                                      ctl.LoginComplete(New NorleZo.LicenceInfo With {.Result_Success = True, .TechnicalContent = 7,
                                                                        .CurrentUser = New NorleZo.SeatInfo With {.EmailAddress = "tester@example.org", .DID = "tester"}})
                                                      ' The test's answers are registered only now, after
                                                      ' the start answers are used, so they cannot be
                                                      ' taken by dialogs of the window's start.
                                                      setUp(answers)
                                                      Try
                                                          strResult = job(frm, ctl)
                                                      Catch ex As Exception
                                                          strResult = ex.ToString()
                                                      End Try
                                                      ' Answers still unused after the job mean an
                                                      ' expected dialog never came, and this is added to
                                                      ' the result.
                                                      If Not answers.AllAnswered Then strResult &= " (dialogs left unanswered)"
                                                  ElseIf Now > dtEnd Then
                                                      objCheck.Stop()
                                                      strResult = "the window did not open read only"
                                                  Else
                                                      ' Neither ready nor past the deadline: wait for the
                                                      ' next tick.
                                                      Return
                                                  End If
                                                  ' Closing the main window ends Application.Run; it
                                                  ' may already be disposed when the job pressed Exit.
                                                  If Not frm.IsDisposed Then frm.Close()
                                              End Sub
                    objCheck.Start()
                    ' A dialog that no step answers (an error, a crash report) is named and closed.
                    Dim strLeftOpen As String = Nothing
                    Dim objWatch As New Timer With {.Interval = 1000}
                    AddHandler objWatch.Tick, Sub()
                                                  ' The watch acts only from 60 seconds past the
                                                  ' deadline on, 90 seconds after the start, to leave
                                                  ' the job time to finish.
                                                  If Now < dtEnd.AddSeconds(60) Then Return
                                                  ' InvokeRequired leaves out forms of other threads,
                                                  ' which cannot be closed from here; the main window
                                                  ' is left to its own close.
                                                  Dim arrForms = Application.OpenForms.Cast(Of Form).Where(Function(f) Not f.InvokeRequired AndAlso f IsNot frm).ToArray()
                                                  ' Each tick adds the open forms as "Type:Title"
                                                  ' items, ended by ";", so repeats show a form that
                                                  ' would not close.
                                                  strLeftOpen &= String.Join(",", arrForms.Select(Function(f) f.GetType().Name & ":" & f.Text)) & ";"
                                                  For Each objForm In arrForms
                                                      objForm.Close()
                                                  Next
                                              End Sub
                    objWatch.Start()
                    ' Runs the window's message loop on the test's thread until the main window
                    ' closes; both timers tick inside it.
                    Application.Run(frm)
                    ' The watch timer is disposed after the loop, since its forms are gone and it
                    ' must not tick in a later test.
                    objWatch.Dispose()
                    Return strResult & If(strLeftOpen Is Nothing, "", " (left open: " & strLeftOpen & ")")
                End Using
            Catch ex As Exception
                Return ex.ToString()
            End Try
        End Function

        ''' <summary>
        ''' The program's App.config gives the telemetry its key (its events go to 127.0.0.1, as
        ''' ApplicationInsights.config says); the test host's configuration has none.
        ''' </summary>
        Private Shared Sub UseTheProgramsTelemetryKey()
            Dim fldKey = GetType(JalriVik.Insights.Client.Telemetry).GetField("Key", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            ' The key is static, so once set in this process it is kept for the later tests and
            ' the config is read only once.
            If fldKey.GetValue(Nothing) IsNot Nothing Then Return
            Dim strConfig = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LorneTro.exe.config")
            ' Single throws unless the config holds exactly one InstrumentationKey entry;
            ' RunSignedIn's Try turns that into the result text.
            fldKey.SetValue(Nothing, XDocument.Load(strConfig).Descendants("add").Single(Function(x) x.@key = "InstrumentationKey").@value)
        End Sub

        ''' <summary>A user can press only what is enabled.</summary>
        Private Shared Sub Press(item As ButtonItem)
            ' The exception is caught around the job in RunSignedIn, so a disabled button becomes
            ' the result text, e.g. "biBackstageSaveAs is disabled" in its message.
            If Not item.Enabled Then Throw New InvalidOperationException(item.Name & " is disabled")
            item.RaiseClick()
        End Sub

        ''' <summary>The framework's own dialogs, whose form types are not public, answered by a step on the form.</summary>
        Private Shared Sub AnswerFrameworkForm(answers As FormAnswers, strType As String, objStep As Action(Of Form))
            ' FormAnswers.Answer is generic over the form type, so it is made for the framework
            ' type found by name; an unknown name gives Nothing, and MakeGenericMethod then
            ' throws.
            GetType(FormAnswers).GetMethod("Answer").MakeGenericMethod(GetType(Form).Assembly.GetType(strType)).Invoke(answers, {objStep})
        End Sub

        ''' <summary>The file dialog: the file name typed and confirmed.</summary>
        Private Shared Sub AnswerFileDialog(answers As FormAnswers, strFile As String)
            Const FLAGS = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            AnswerFrameworkForm(answers, "System.Windows.Forms.CommonDialog+DialogForm",
                Sub(f)
                    ' Mono's dialog form keeps its FileDialog in the private field owner; the name
                    ' box and the Open/Save button are private fields of FileDialog.
                    Dim dlg = f.GetType().GetField("owner", FLAGS).GetValue(f)
                    CType(GetType(FileDialog).GetField("fileNameComboBox", FLAGS).GetValue(dlg), ComboBox).Text = strFile
                    CType(GetType(FileDialog).GetField("openSaveButton", FLAGS).GetValue(dlg), Button).PerformClick()
                End Sub)
        End Sub

        Private Shared Sub AnswerMessageBox(answers As FormAnswers, strButton As String)
            AnswerFrameworkForm(answers, "System.Windows.Forms.MessageBox+MessageBoxForm",
                Sub(f) f.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = strButton).PerformClick())
        End Sub

        ''' <summary>
        ''' Polls for up to 20 seconds and returns even when the condition never held, so the next
        ''' step then runs on a form that is not ready.
        ''' </summary>
        Private Shared Sub WaitFor(condition As Func(Of Boolean))
            Dim dtEnd = Now.AddSeconds(20)
            Do Until condition() OrElse Now > dtEnd
                ' DoEvents lets the form, which runs on this same thread, load its lists while the
                ' loop waits.
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Sub

    End Class

End Namespace
