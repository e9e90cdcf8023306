' Hosts the about pages as a navigable set. The constructor fills Views in a fixed order and
' follows the default collection view's CurrentChanged event. OnCurrentChanged records the paging
' direction, detaches from the old page, attaches to the new page's PropertyChanged and starts any
' loading that page needs. The MoveTo methods choose pages by index, so they depend on the order
' in which the constructor adds them.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows.Data

Namespace AboutApp.ViewModel
Public Class UserControlViewModel
  Inherits ViewModelBase

  ''' <summary>
  ''' A pager is used to know which direction is being pagedto pick the animation
  ''' </summary>
  ''' <remarks></remarks>
  Public Property GoForward() As Boolean
    Get
      Return Me.m_goForward
    End Get
    Set(ByVal value As Boolean)
      Me.m_goForward = value
      Me.OnPropertyChanged("GoForward")
    End Set
  End Property
  Private m_goForward As Boolean

  Public Property CurrentContent As PageViewModelBase
    Get
      Return Me.m_currentContent
    End Get
    Private Set(ByVal value As PageViewModelBase)
      Me.m_currentContent = value
      Me.OnPropertyChanged("CurrentContent")
    End Set
  End Property
  Private m_currentContent As PageViewModelBase

  Public Event PageIsBusyChanged(ByVal bIsBusy As Boolean)
  Public Event ForceValidateCheck()

  Private WithEvents m_objUpdateDiagnosticsVM As UpdateDiagnosticsViewModel

  Private ReadOnly collectionview As ICollectionView

  Public Sub New()

    ' Get a colleciton and view set up
    m_views = New ObservableCollection(Of PageViewModelBase)
    collectionview = CollectionViewSource.GetDefaultView(m_views)
    AddHandler collectionview.CurrentChanged, AddressOf OnCurrentChanged

    ' Add the pages to the data
    m_views.Add(New AboutProductViewModel)
    ' The add order fixes the indices the MoveTo methods use: 0 about, 1 file info, 2 diagnostics,
    ' 3 credits, 4 update diagnostics.
    m_views.Add(New FileInfoViewModel)
    m_views.Add(New DiagnosticsViewModel)
    m_views.Add(New CreditsViewModel)

    m_objUpdateDiagnosticsVM = New UpdateDiagnosticsViewModel
    m_views.Add(m_objUpdateDiagnosticsVM)

    ' Set the current to be the first
    m_currentContent = m_views(0)

  End Sub

  Private Sub OnCurrentChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim collectionview = DirectCast(sender, ICollectionView)

    ' Compares the new position with the old page's index. Moving from 3 to 1 gives 1 < 3, so
    ' GoForward is True; moving from 0 to 2 sets it False.
    If collectionview.CurrentPosition < Me.Views.IndexOf(Me.m_currentContent) Then
      Me.GoForward = True
    Else
      Me.GoForward = False
    End If

    ' Remove the view model's busy state changed handler
    If Me.m_currentContent IsNot Nothing Then
      ' IsBusy is cleared while the handler is still attached, so listeners receive
      ' PageIsBusyChanged(False) for the page being left.
      Me.CurrentContent.IsBusy = False
      RemoveHandler Me.CurrentContent.PropertyChanged, AddressOf PagePropertyChanged
    End If

    Me.CurrentContent = TryCast(collectionview.CurrentItem, PageViewModelBase)

    ' Attach the view model's busy state changed handler
    AddHandler Me.CurrentContent.PropertyChanged, AddressOf PagePropertyChanged

    ' The file list is rescanned on every visit, while the diagnostics page only lists its checks
    ' without running them.
    If TypeOf Me.CurrentContent Is FileInfoViewModel Then
      DirectCast(Me.CurrentContent, FileInfoViewModel).GetFileInfo()
    ElseIf TypeOf Me.CurrentContent Is DiagnosticsViewModel Then
      DirectCast(Me.CurrentContent, DiagnosticsViewModel).DisplayTests()
    End If

  End Sub


  Public Sub MoveToAboutPage()
    Me.MoveToView(0)
  End Sub

  Public Sub MoveToFileInfoPage()
    Me.MoveToView(1)
  End Sub

  Public Sub MoveToDiagnosticsPage()
    Me.MoveToView(2)
  End Sub

  Public Sub MoveToCreditsPage()
    Me.MoveToView(3)
  End Sub

  Public Sub MoveToUpdateDiagnosticsPage()
    Me.MoveToView(4)
  End Sub

  Private Sub MoveToView(intIndex As Integer)
    ' Out-of-range indices are ignored. Moving to the page that is already current is skipped, so
    ' OnCurrentChanged does not rerun its loading.
    If intIndex > -1 AndAlso intIndex < Me.m_views.Count Then
      If collectionview.CurrentItem IsNot Me.m_views(intIndex) Then
        collectionview.MoveCurrentTo(Me.m_views(intIndex))
        Call System.Windows.Forms.Application.DoEvents()
      End If
    End If
  End Sub

  Public ReadOnly Property Views As ObservableCollection(Of PageViewModelBase)
    Get
      Return Me.m_views
    End Get
  End Property
  Private ReadOnly m_views As ObservableCollection(Of PageViewModelBase)

  Private Sub PagePropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
    If e.PropertyName = "IsBusy" Then
      ' sender is the page the handler was attached to, and its IsBusy is read late-bound from
      ' Object.
      RaiseEvent PageIsBusyChanged(sender.IsBusy)
    End If
  End Sub

  ''' <summary>
  ''' Passes the update-diagnostics page's ForceValidateCheck on to this object's subscribers; the
  ''' WithEvents field is what lets this Handles clause attach.
  ''' </summary>
  Private Sub m_objUpdateDiagnosticsVM_ForceValidateCheck() Handles m_objUpdateDiagnosticsVM.ForceValidateCheck
    RaiseEvent ForceValidateCheck()
  End Sub
End Class
End Namespace
