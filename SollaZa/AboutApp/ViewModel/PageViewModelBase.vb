' Base for every about page: a bindable IsBusy flag with change notification, plus a title each
' page must supply.
Namespace AboutApp.ViewModel
Public MustInherit Class PageViewModelBase
  Inherits ViewModelBase

  Public Property IsBusy As Boolean
    Get
      Return m_bIsBusy
    End Get
    Set(value As Boolean)
      m_bIsBusy = value
      OnPropertyChanged("IsBusy")
    End Set
  End Property
  Private m_bIsBusy As Boolean

  Public MustOverride ReadOnly Property Name As String

End Class
End Namespace
