''' <summary>
''' Turns the stages of a milestone comparison into progress reports. CompareMilestoneProgress maps
''' each stage to a fixed fraction of the whole job and reports it, with a title and status message,
''' through the progress bar's background worker. CompareMilestoneProgressWithDelegate only counts
''' compared items and passes index, total and title to a caller-supplied delegate. Both need
''' StartComparison to set the total before the per-item Compare calls, each of which increments the
''' item counter. In the first class, StartCompare must run first to build the title and clear the
''' refresh flag, and RefreshingData must precede the item calls to move their starting point.
''' </summary>
Public Class CompareMilestoneProgress
  Implements ICompareMilestoneProgress

  ''' <summary>
  ''' Fractions of the whole job reached at each stage; UpdateProgress multiplies them by 100, so
  ''' the per-item comparison fills the band from 0.05 (or 0.1 after a refresh) up to 0.9, and
  ''' Finalising jumps to 0.95.
  ''' </summary>
  Private Const InitialProgress As Double = 0.05
  Private Const RefreshDataProgress As Double = 0.1
  Private Const EndCompareProgress As Double = 0.9
  Private Const FinalisingProgress As Double = 0.95
  Private Const MaxTitleLength = 80
  Private Const TitleTemplate = "Comparing {0} with {1}"

  ''' <summary>
  ''' The template length is 22 because it counts the {0} and {1} placeholders, giving (80 - 22) / 2
  ''' = 29, the shortest length the first label name is ever cut to.
  ''' </summary>
  Private ReadOnly MinLabelNameSize = (MaxTitleLength - TitleTemplate.Length) / 2

  Private _progressBar As IMilestoneCacheProgress
  Private _title As String
  Private _totalItems As Integer
  Private _itemsProcessed As Integer
  Private _hasRefreshedData As Boolean

  Public Sub New(progressBar As IMilestoneCacheProgress)
    _progressBar = progressBar
  End Sub

  Public Sub StartCompare(request As PerformMilestoneComparisonRequest) Implements ICompareMilestoneProgress.StartCompare
    ' Cleared on each run so a refresh in an earlier comparison does not shift this run's starting
    ' point.
    _hasRefreshedData = False
    _title = GetTitle(request)
    UpdateProgress(InitialProgress, "Initialising...")
  End Sub

  Public Sub RefreshingData() Implements ICompareMilestoneProgress.RefreshingData
    _hasRefreshedData = True
    UpdateProgress(RefreshDataProgress, "Refreshing job...")
  End Sub

  Public Sub StartComparison(totalItems As Integer) Implements ICompareMilestoneProgress.StartComparison
    _totalItems = totalItems
    _itemsProcessed = 0

    UpdateProgress(GetCompareProgress(), $"Comparing {_totalItems} clauses")
  End Sub

  Public Sub CompareSystem(system As DorvaBex.Entity) Implements ICompareMilestoneProgress.CompareSystem
    _itemsProcessed += 1

    UpdateProgress(GetCompareProgress(), $"Comparing clauses: {_itemsProcessed} of {_totalItems} ({system.FormatedNotation} {system.ClauseTitleFull})")
  End Sub

  Public Sub CompareWorksection(worksection As DorvaBex.ClassificationItem) Implements ICompareMilestoneProgress.CompareWorksection
    _itemsProcessed += 1
    UpdateProgress(GetCompareProgress(), $"Comparing clauses: {_itemsProcessed} of {_totalItems} ({worksection.FormatedNotation} {worksection.Title})")
  End Sub

  Public Sub ComparePrelim(prelim As DorvaBex.ClassificationItem) Implements ICompareMilestoneProgress.ComparePrelim
    _itemsProcessed += 1
    UpdateProgress(GetCompareProgress(), $"Comparing clauses: {_itemsProcessed} of {_totalItems} ({prelim.FormatedNotation} {prelim.Title})")
  End Sub

  Public Sub Finalising() Implements ICompareMilestoneProgress.Finalising
    UpdateProgress(FinalisingProgress, "Finalising...")
  End Sub

  Public ReadOnly Property CancellationPending As Boolean Implements ICompareMilestoneProgress.CancellationPending
    Get
      Return _progressBar.Worker.CancellationPending
    End Get
  End Property

  Private Function GetTitle(request As PerformMilestoneComparisonRequest)
    Dim firstName = $"{request.FirstLabel.Prefix} {request.FirstLabel.Label}"
    Dim secondName = If(request.IsComparingToday, "Today", $"{request.SecondLabel.Prefix} {request.SecondLabel.Label}")

    ' Only the first name is shortened and the second keeps its full length. Example: second name
    ' "Today" (5) with a 60-character first name gives 87 > 80, so the limit is 80 - 22 - 5 - 3 =
    ' 50, and the first name becomes its first 47 characters plus "...", exactly 50.
    If firstName.Length + secondName.Length + TitleTemplate.Length > MaxTitleLength Then
      Dim maxLableNameSize = MaxTitleLength - TitleTemplate.Length - secondName.Length - 3
      If maxLableNameSize < MinLabelNameSize Then maxLableNameSize = MinLabelNameSize

      If maxLableNameSize < firstName.Length Then
        firstName = $"{firstName.Substring(0, maxLableNameSize - 3)}..."
      End If
    End If

    _title = $"Comparing {firstName} with {secondName}"
    Return _title
  End Function

  Private Sub UpdateProgress(amount As Double, message As String)
    ' The worker gets the title and stage message together as its user state, so every report
    ' repeats the title; before StartCompare the title is Nothing.
    Dim data = New String() {_title, message}
    _progressBar.Worker.ReportProgress(amount * 100, data)
  End Sub

  Private Function GetCompareProgress()
    ' Example: after RefreshingData, with 40 items and 10 processed, 0.1 + (10 / 40) * 0.8 = 0.3,
    ' reported as 30.
    Dim startProgress = If(_hasRefreshedData, RefreshDataProgress, InitialProgress)
    Dim comparePercent = EndCompareProgress - startProgress
    Dim completeCompareAmount = (_itemsProcessed / _totalItems) * comparePercent
    Return startProgress + completeCompareAmount
  End Function

End Class

''' <summary>
''' Reports only per-item comparison steps through the delegate; apart from StartComparison the
''' stage methods do nothing, and cancellation is never signalled.
''' </summary>
Public Class CompareMilestoneProgressWithDelegate
  Implements ICompareMilestoneProgress

  Public Delegate Sub UpdateDelegate(intIndex As Integer, intTotal As Integer, strTitle As String)
  Private _update As UpdateDelegate
  Private _total As Integer
  Private _count As Integer

  Public Sub New(update As UpdateDelegate)
    _update = update
  End Sub

  Public ReadOnly Property CancellationPending As Boolean Implements ICompareMilestoneProgress.CancellationPending
    Get
      Return False
    End Get
  End Property

  Public Sub ComparePrelim(prelim As DorvaBex.ClassificationItem) Implements ICompareMilestoneProgress.ComparePrelim
    _count += 1
    _update(_count, _total, prelim.Title)
  End Sub

  Public Sub CompareSystem(system As DorvaBex.Entity) Implements ICompareMilestoneProgress.CompareSystem
    _count += 1
    ' Passes Title, whereas the progress-bar version shows ClauseTitleFull for systems.
    _update(_count, _total, system.Title)
  End Sub

  Public Sub CompareWorksection(worksection As DorvaBex.ClassificationItem) Implements ICompareMilestoneProgress.CompareWorksection
    _count += 1
    _update(_count, _total, worksection.Title)
  End Sub

  Public Sub Finalising() Implements ICompareMilestoneProgress.Finalising
  End Sub

  Public Sub RefreshingData() Implements ICompareMilestoneProgress.RefreshingData
  End Sub

  Public Sub StartCompare(request As PerformMilestoneComparisonRequest) Implements ICompareMilestoneProgress.StartCompare
  End Sub

  Public Sub StartComparison(totalItems As Integer) Implements ICompareMilestoneProgress.StartComparison
    ' Resetting the count here lets one instance be reused across comparisons.
    _total = totalItems
    _count = 0
  End Sub
End Class
