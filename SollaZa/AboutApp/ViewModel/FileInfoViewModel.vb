' Lists the files in the application directory with their version and icon. GetFileInfo clears the
' list, shows an indeterminate progress bar and starts a BackgroundWorker. DoWork enumerates the
' folder off the UI thread and reports a percentage per file, and ProgressChanged switches the bar
' to determinate and mirrors that value. WorkerCompleted wraps each FileInfo in a FileInfoWrapper,
' hides the bar and clears IsBusy and the wait cursor.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input


Namespace AboutApp.ViewModel
Public Class FileInfoViewModel
  Inherits PageViewModelBase

    Public Property Files() As ObservableCollection(Of FileInfoWrapper)
        Get
            Return _Files
        End Get
        Set(value As ObservableCollection(Of FileInfoWrapper))
            _Files = value
        End Set
    End Property

    Private _Files As ObservableCollection(Of FileInfoWrapper)

    Public Overrides ReadOnly Property Name As String
    Get
      Return "File Info"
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
        Files = New ObservableCollection(Of FileInfoWrapper)

    End Sub

    ''' <summary>
    ''' Called each time this page becomes current, so every visit rescans the folder. A new worker
    ''' is created per call, and its handlers are attached before RunWorkerAsync so that no event is
    ''' missed.
    ''' </summary>
    Public Sub GetFileInfo()
    Mouse.OverrideCursor = Cursors.Wait
    IsBusy = True

    Files.Clear()

    Dim objWorker As New BackgroundWorker
    ProgressVisbility = Visibility.Visible
    ProgressIsIndeterminate = True
    objWorker.WorkerReportsProgress = True
    AddHandler objWorker.DoWork, AddressOf DoWork
    AddHandler objWorker.RunWorkerCompleted, AddressOf WorkerCompleted
    AddHandler objWorker.ProgressChanged, AddressOf ProgressChanged
    objWorker.RunWorkerAsync(ApplicationInfo.DirectoryPath)

  End Sub

#Region "Progress Bar Properties"
  'Handle the progress 
  Public Property ProgressIsIndeterminate() As Boolean
    Get
      Return m_bProgressIsIndeterminate
    End Get
    Private Set(ByVal value As Boolean)
      m_bProgressIsIndeterminate = value
      OnPropertyChanged("ProgressIsIndeterminate")
    End Set
  End Property
  Private m_bProgressIsIndeterminate As Boolean

  Public Property ProgressValue() As Integer
    Get
      Return m_intProgressValue
    End Get
    Private Set(ByVal value As Integer)
      m_intProgressValue = value
      OnPropertyChanged("ProgressValue")
    End Set
  End Property
  Private m_intProgressValue As Integer

  Public Property ProgressVisbility() As Visibility
    Get
      Return m_bProgressVisiblity
    End Get
    Private Set(ByVal value As Visibility)
      m_bProgressVisiblity = value
      OnPropertyChanged("ProgressVisbility")
    End Set
  End Property
  Private m_bProgressVisiblity As Visibility
#End Region

  Private Sub DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
    Dim objCollection As New List(Of IO.FileInfo)
    Dim strPath As String
    Dim objDirectory As IO.DirectoryInfo
    Dim intCount As Integer = 1
    Dim intPercentageComplete As Integer = 0

    ' DEBUGGING: Add just to see it all working
    System.Threading.Thread.Sleep(2000)

    strPath = CStr(e.Argument)
    objDirectory = New IO.DirectoryInfo(strPath)

    If objDirectory.Exists Then

      Dim objFiles = objDirectory.GetFiles
      For Each objFile In objFiles
        ' Gives the percentage of files handled so far, rounded by CInt. With 3 files the reports
        ' are 1/3 → 33, 2/3 → 67 and 3/3 → 100.
        intPercentageComplete = CInt(CDbl(intCount) / objFiles.Length * 100)
        DirectCast(sender, BackgroundWorker).ReportProgress(intPercentageComplete)

        objCollection.Add(objFile)
        intCount += 1
      Next
      ' An empty folder yields an empty array, which leaves the list empty. A missing folder
      ' leaves Result as Nothing, so WorkerCompleted skips the list update.
      e.Result = objCollection.ToArray

    End If
  End Sub

  Private Sub ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
    ' The first report flips the bar from indeterminate to determinate. BackgroundWorker raises
    ' this event through the synchronization context captured when RunWorkerAsync was called.
    ProgressIsIndeterminate = False
    ProgressValue = e.ProgressPercentage
  End Sub


  Private Sub WorkerCompleted(ByVal sender As Object, e As RunWorkerCompletedEventArgs)
    ' The list is updated only when the work succeeded and produced a result. The progress bar,
    ' cursor and busy state are always reset.
    If e.Error Is Nothing AndAlso e.Result IsNot Nothing Then
      ' Cleared again so the list holds only this scan's files, even if entries were added after
      ' GetFileInfo cleared it.
      Files.Clear()

            For Each objInfo As IO.FileInfo In e.Result
                Me.Files.Add(New FileInfoWrapper(objInfo))
            Next objInfo

    End If
    ProgressVisbility = Visibility.Hidden
    Mouse.OverrideCursor = Nothing
    IsBusy = False
    If e.Error IsNot Nothing Then
      ' An exception thrown in DoWork is shown only after the busy state is reset, with the page
      ' name as the caption.
      MessageBox.Show(e.Error.Message, Name)
    End If
  End Sub
End Class
End Namespace
