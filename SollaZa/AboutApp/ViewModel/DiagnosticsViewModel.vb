' Drives the diagnostics page. DisplayTests lists the checks as NotScheduled without running them,
' while ExecuteTests lists them as Pending and then runs them one after another on a separate
' thread. Both refill the shared Tests collection from a new GetDiagnosticTests list. During
' ExecuteTests, IsBusy and the wait cursor stay set until Finished runs.
Imports System.Collections.ObjectModel
Imports System.Windows.Input

Namespace AboutApp.ViewModel
Public Class DiagnosticsViewModel
  Inherits PageViewModelBase

  Private m_bIsBusy As Boolean

  Public Overrides ReadOnly Property Name As String
    Get
      Return "Diagnostics"
    End Get
  End Property

  Public ReadOnly Property ProductName As String
    Get
      Return ApplicationInfo.ProductName
    End Get
  End Property

  Public ReadOnly Property ProductVersion As String
    Get
      Return ApplicationInfo.Version.ToString
    End Get
  End Property

  Public ReadOnly Property Tests As ObservableCollection(Of DiagnosticTestViewModel)
    Get
      Return m_objTests
    End Get
  End Property
  Private m_objTests As New ObservableCollection(Of DiagnosticTestViewModel)

  Public Sub New()
    ' Does nothing
  End Sub

  Public Sub ExecuteTests()
    Mouse.OverrideCursor = Cursors.Wait
    IsBusy = True

    ' Tests are added on the calling thread before the worker starts, so the background thread
    ' never changes the collection itself.
    m_objTests.Clear()

    Dim objTests = DiagnosticTestViewModel.GetDiagnosticTests

    ' NOTE: Make sure they're all in pending state
    For Each objTest In objTests
      objTest.Status = DiagnosticTestViewModel.enumDiagnosticStatusTypes.Pending
      AddTest(objTest)
    Next

    Dim thread As New System.Threading.Thread(AddressOf KickOffTests)
    thread.Start(objTests)

  End Sub

  Private Sub KickOffTests(objTests As DiagnosticTestViewModel())

    ' Put a pause in so that the ui has a chance to breath and display the changes 
    System.Threading.Thread.Sleep(2000)

    For Each objTest In objTests
      objTest.ExecuteTest()
    Next

    ' Finished resets the cursor and IsBusy, so it is invoked through Owner's dispatcher rather
    ' than run on this worker thread.
    Owner.Dispatcher.Invoke(New Action(AddressOf Me.Finished))

  End Sub


  Public Sub DisplayTests()
    Mouse.OverrideCursor = Cursors.Wait
    m_objTests.Clear()

    Dim objTests = DiagnosticTestViewModel.GetDiagnosticTests

    ' Just display the data, without executing
    For Each objTest In objTests
      objTest.Status = DiagnosticTestViewModel.enumDiagnosticStatusTypes.NotScheduled
      AddTest(objTest)
    Next

    Mouse.OverrideCursor = Nothing
  End Sub

  Private Sub AddTest(ByVal objTest As DiagnosticTestViewModel)
    m_objTests.Add(objTest)
  End Sub

  Private Sub Finished()
    Mouse.OverrideCursor = Nothing
    IsBusy = False
  End Sub

End Class
End Namespace
