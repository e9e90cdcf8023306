' Code-behind for the diagnostics view: the run-tests button goes to the DiagnosticsViewModel in
' the DataContext, and clicking a folder-type test's text opens that folder.
Imports System.Windows
Imports System.Windows.Markup
Imports System.Windows.Media.Animation

Namespace AboutApp.View

    Partial Public Class DiagnosticsView
        Public Sub New()

            ' This call is required by the InitializeComponent method.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

        End Sub
        Private Sub TextBlock_MouseLeftButtonUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
            ' Get actual data object
            Dim objItem As ViewModel.DiagnosticTestViewModel = sender.DataContext
            ' Only Folder tests react to a click; their Setting is handed to Process.Start, which
            ' opens the path in the shell.
            Select Case objItem.DiagnosticTestType
                Case ViewModel.DiagnosticTestViewModel.enumDiagnosticTestTypes.Folder
                    Process.Start(objItem.Setting)
            End Select
        End Sub

        Private Sub btnRunTests_Click(sender As Object, e As RoutedEventArgs) Handles btnRunTests.Click

            CType(Me.DataContext, ViewModel.DiagnosticsViewModel).ExecuteTests()

        End Sub
    End Class
End Namespace
