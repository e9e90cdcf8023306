' Code-behind for the product About view that turns a click on the website hyperlink into a
' GoToWebSite event carrying the link's target, leaving the navigation to whoever handles it.
Imports System.Windows

Namespace AboutApp.View

    Partial Public Class AboutProductView

#Region "EVENTS"

        Public Event GoToWebSite(strUrl As String)
        Public Event MailTo(strUrl As String)

#End Region

#Region "METHODS"

        Public Sub New()

            ' This call is required by the InitializeComponent method.
            InitializeComponent()


            ' Add any initialization after the InitializeComponent() call.

        End Sub

        Private Sub Hyperlink_Click(sender As Object, e As RoutedEventArgs)
            Dim uNavigateTo As Uri

            ' Clicks from any other hyperlink are ignored.
            If sender Is lnkWebSite Then
                uNavigateTo = DirectCast(sender, Windows.Documents.Hyperlink).NavigateUri
                RaiseEvent GoToWebSite(uNavigateTo.ToString)
            End If
        End Sub

#End Region

    End Class

End Namespace
