Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit.Sdk

<Assembly: Enterprise.Tests.VB.TestsUIThread>

''' <summary>
''' Mono's WindowsFormsSynchronizationContext posts every completion (a service call's, a
''' BackgroundWorker's) to one control, made on the first thread that used it. The program has one
''' UI thread, but xunit runs each test on a thread of its own: before each test that control is made
''' again on the test's thread, so that the completions reach the windows the test shows.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly)>
Public NotInheritable Class TestsUIThreadAttribute
    Inherits BeforeAfterTestAttribute

    Public Overrides Sub Before(methodUnderTest As MethodInfo)
        Dim fldControl = GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", BindingFlags.NonPublic Or BindingFlags.Static)
        If fldControl Is Nothing Then Return ' (.NET's context posts to the thread it was made on)
        Dim objControl As New Control()
        objControl.CreateControl()
        fldControl.SetValue(Nothing, objControl)
    End Sub
End Class
