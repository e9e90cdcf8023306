' Code-behind for the update diagnostics view: one button asks the UpdateDiagnosticsViewModel in
' the DataContext to check for updates, the other re-reads the bound last-checked and time labels.
Imports System.Windows
Imports System.Windows.Controls

Namespace AboutApp.View

    Partial Public Class UpdateDiagnosticsView

#Region "METHODS"

        Public Sub New()

            ' This call is required by the InitializeComponent method.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

        End Sub

        Private Sub btnRefreshInfo_Click(sender As Object, e As RoutedEventArgs) Handles btnRefreshInfo.Click
            ' Rebind the labels
            Rebind()
        End Sub

        ''' <summary>
        ''' UpdateTarget re-reads each label's Content binding source, so values such as the client
        ''' and server times show their current state even though nothing raised a change
        ''' notification.
        ''' </summary>
        Private Sub Rebind()
            lblLastCheckedQUAVOVEX.GetBindingExpression(ContentControl.ContentProperty).UpdateTarget()
            lblLastCheckedCloud.GetBindingExpression(ContentControl.ContentProperty).UpdateTarget()
            lblClientTime.GetBindingExpression(ContentControl.ContentProperty).UpdateTarget()
            lblServerTime.GetBindingExpression(ContentControl.ContentProperty).UpdateTarget()
        End Sub

        Private Sub btnCheckUpdates_Click(sender As Object, e As RoutedEventArgs) Handles btnCheckUpdates.Click
            ' Check if necessary 
            CType(Me.DataContext, ViewModel.UpdateDiagnosticsViewModel).CheckUpdates()
        End Sub

#End Region

    End Class

End Namespace
