Imports System.Windows.Forms
Imports LorneTro

''' <summary>
''' The program's main window as the program makes it (My.Forms.frmMain), started against the
''' server stand-in: the licence stand-in refuses every sign-in, so the user opens it read only.
''' </summary>
Public Class MainWindowTests
    Implements IClassFixture(Of StandInServer), IClassFixture(Of InstallHere)

    <Fact>
    Public Sub SignInRefusedOpensTheMainWindowReadOnlyWithTheProgramNamedInItsTelemetry()
        Dim strResult As String = StartReadOnly()
        Assert.True(strResult = "read only", strResult)
    End Sub

    Private Shared Function StartReadOnly() As String
        Try
            Using answers As New FormAnswers()
                ' The test host is no program: the services take it for an old version and say so first.
                answers.Answer(Of ServiceMessages.frmServiceMessageDialog)(Sub(f) FormAnswers.Click(f, "btnClose"))
                answers.Answer(Of NorleZo.frmQUAVOVEXAccSignIn)(Sub(f) FormAnswers.Click(f, "btnReadOnly"))
                Dim frm As frmMain = ProgramMainWindow()
                Dim strResult As String = Nothing
                Dim dtEnd As Date = Now.AddSeconds(30)
                ' The program runs its window as the main form of the thread's message loop.
                Dim objCheck As New Timer With {.Interval = 200}
                AddHandler objCheck.Tick, Sub()
                                              If answers.AllAnswered AndAlso frm.biReadOnly.Visible Then
                                                  strResult = If(frm.biSave.Enabled, "save enabled", "read only") & TelemetryProduct()
                                              ElseIf Now > dtEnd Then
                                                  strResult = $"sign-in answered: {answers.AllAnswered}, read only shown: {frm.biReadOnly.Visible}, forms: " & String.Join(",", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().FullName & ":" & f.Visible & ":" & f.Text))
                                              Else
                                                  Return
                                              End If
                                              objCheck.Stop()
                                              frm.Close()
                                          End Sub
                objCheck.Start()
                Application.Run(frm)
                Return strResult
            End Using
        Catch ex As Exception
            Return ex.ToString()
        End Try
    End Function

    ''' <summary>Empty when the telemetry knows the program's name and version, as it puts them on every item.</summary>
    Private Shared Function TelemetryProduct() As String
        Dim strName = GetType(JalriVik.Insights.Client.Telemetry).GetProperty("ProductName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim strVersion = GetType(JalriVik.Insights.Client.Telemetry).GetProperty("ProductVersion", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Return If(String.IsNullOrEmpty(strName) OrElse String.IsNullOrEmpty(strVersion), $", telemetry has '{strName}' '{strVersion}'", "")
    End Function

    ''' <summary>The window the program's code reaches as frmMain (My.Forms.frmMain).</summary>
    Friend Shared Function ProgramMainWindow() As frmMain
        Dim objMyProject As Type = GetType(frmMain).Assembly.GetType("LorneTro.My.MyProject")
        Dim objForms As Object = objMyProject.GetProperty("Forms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Return CType(objForms.GetType().GetProperty("frmMain").GetValue(objForms), frmMain)
    End Function

End Class
