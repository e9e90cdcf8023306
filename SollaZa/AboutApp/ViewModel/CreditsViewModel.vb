' Supplies the Credits page's title, plus the product name and version read from ApplicationInfo,
' as read-only values for binding on that page.
Namespace AboutApp.ViewModel
Public Class CreditsViewModel
  Inherits PageViewModelBase

  Public Overrides ReadOnly Property Name As String
    Get
      Return "Credits"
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

  Public Sub New()
    ' Does nothing
  End Sub

End Class
End Namespace
