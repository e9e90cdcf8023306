' Code-behind for the credits view, which on load shows a flow document parsed from a XAML
' resource in the application assembly, cached in a field after the first parse.
Imports System.Windows
Imports System.Windows.Documents
Imports System.Windows.Markup

Namespace AboutApp.View

    Partial Public Class CreditsView

#Region "METHODS"

        Public Sub New()

            ' This call is required by the InitializeComponent method.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

        End Sub

        Private Sub CreditsViewView_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
            fdsvFlowDocumentViewer.Document = GetCredits()
        End Sub

        Public Function GetCredits() As FlowDocument

            ' The resource is read only when nothing is cached; if its root is not a FlowDocument,
            ' TryCast yields Nothing and the next call parses it again.
            If m_objCredits Is Nothing Then
                Dim objStreamInfo As Windows.Resources.StreamResourceInfo = Application.GetResourceStream(New System.Uri("/SollaZa;component/AboutApp/Resources/credits.xaml", UriKind.Relative))
                Using objStream As System.IO.Stream = objStreamInfo.Stream
                    m_objCredits = TryCast(XamlReader.Load(objStream), FlowDocument)
                End Using
            End If
            GetCredits = m_objCredits
        End Function

#End Region

#Region "FIELDS"

        Private m_objCredits As FlowDocument

#End Region

    End Class

End Namespace
