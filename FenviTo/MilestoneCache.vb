' Reports progress for creating a milestone and provides XML helpers used when comparing
' revisions. The RevisionComparer helpers strip comments from an element and decide whether an
' XmlDiff result holds any real edits. A diff-record class stores one such edit.
' CreateMilestoneProgress turns the stages of milestone creation into a 0–100 percentage sent
' through a background worker. Its stage fractions rise in this order: backup, milestone start,
' per-item processing, saving, finish.
Imports DorvaBex
Imports System.Xml
Imports System.Xml.Linq
Imports Microsoft.XmlDiffPatch
Imports QUAVOVEXLogging

Partial Public MustInherit Class RevisionComparer

    Public Shared Sub CleanupEntityFragment(ByRef xEntity As XElement)
        ' Deletes every comment node at any depth inside the element, changing it in place.
        xEntity.DescendantNodes.Where(Function(x) TypeOf x Is XComment).Remove()
    End Sub

    Public Shared Function XmlDiffIsValid(ByRef xDifferences As XDocument) As Boolean

        'Validate diff:
        'Check that there is a ROOT node
        '2. Check atleast 1 ADD, REMOVE or CHANGE
        Dim BolIsValid As Boolean = True
        ' A document with no root returns True at once, skipping the checks below.
        If xDifferences.Root Is Nothing Then
            Return True
        End If
        '--------------------------------------------------------------------------------

        'Used to allow differencing of elements with this namespace
        xDifferences.Root.Descendants(XName.Get("add", "http://schemas.microsoft.com/xmltools/2002/xmldiff")).Where(Function(x) String.IsNullOrWhiteSpace(x.Value)).Remove()
        ' Add and change entries with empty or whitespace text are removed from the caller's
        ' document before counting. Remove entries are never pruned.
        xDifferences.Root.Descendants(XName.Get("change", "http://schemas.microsoft.com/xmltools/2002/xmldiff")).Where(Function(x) String.IsNullOrWhiteSpace(x.Value)).Remove()

        'Make sure there are additions, removals or changes...
        If xDifferences.Root.Descendants(XName.Get("add", "http://schemas.microsoft.com/xmltools/2002/xmldiff")).Count = 0 And xDifferences.Root.Descendants(XName.Get("change", "http://schemas.microsoft.com/xmltools/2002/xmldiff")).Count = 0 And xDifferences.Root.Descendants(XName.Get("remove", "http://schemas.microsoft.com/xmltools/2002/xmldiff")).Count = 0 Then
            'Not valid
            BolIsValid = False
        End If
        ' The result is True only if at least one add, change or remove entry survives pruning.
        ' For example, a diff whose only entry is a whitespace add ends with zero of each and
        ' returns False.
        Return BolIsValid
    End Function

    ''' <summary>
    ''' Holds one difference: its kind, the XML involved, and position strings. The constructor
    ''' gives the list a value so callers can add to it directly.
    ''' </summary>
    Public Class clsDiffInfo

        Public Sub New()
            XmlPositions = New List(Of String)
        End Sub

        Public Property XmlPositions As List(Of String)

        Public Property XmlDiffType As DiffType

        Public Property Xml As XElement

        Public Enum DiffType As Integer
            Add = 0
            Change = 1
            Remove = 2
        End Enum

    End Class

End Class


Public Class CreateMilestoneProgress
    Public Sub New(progressBar As IMilestoneCacheProgress)
        _progressBar = progressBar
    End Sub

    Private _progressBar As IMilestoneCacheProgress
    Private _totalItems As Integer
    Private _itemCounter As Integer

    ''' <summary>
    ''' These are fractions of the whole bar: backup at 10%, items spread over 30–90%, saving at
    ''' 90%, done at 100%.
    ''' </summary>
    Private Const StartBackupProgress As Double = 0.1
    Private Const StartMilestoneProgress As Double = 0.3
    Private Const SavingProgress As Double = 0.9
    Private Const FinishProgress As Double = 1.0

    Private _title As String = "Creating milestone..."

    Public Sub StartBackup(code As String, title As String, backupLocation As String)
        _title = $"Creating milestone {code} {title}"
        ReportProgress(StartBackupProgress, $"Creating backup: {backupLocation}")
    End Sub

    Public Sub StartCreateMilestone()
        ReportProgress(StartMilestoneProgress, $"Creating milestone")
    End Sub

    Public Sub SetTotalItemsToProcess(totalItems As Integer)
        _totalItems = totalItems
        _itemCounter = 0
    End Sub

    Public Sub ProcessNextItem(entity As DorvaBex.Entity)
        ReportProgress(GetNextItemProgress(), GetItemProgress(entity.FormatedNotation, entity.ClauseTitleFull))
    End Sub

    Public Sub ProcessNextItem(classificationItem As DorvaBex.ClassificationItem)
        ReportProgress(GetNextItemProgress(), GetItemProgress(classificationItem.FormatedNotation, classificationItem.Title))
    End Sub

    Private Function GetNextItemProgress() As Double
        _itemCounter += 1
        ' SetTotalItemsToProcess must run first to set the total and reset the counter. For
        ' example, with 4 items the second call gives 0.3 + 2/4 × 0.6 = 0.6, which is reported as
        ' 60.
        Return StartMilestoneProgress + CDbl(_itemCounter) / CDbl(_totalItems) * (SavingProgress - StartMilestoneProgress)
    End Function

    Public Sub SavingMilestone()
        ReportProgress(SavingProgress, $"Finalising...")
    End Sub

    Public Sub Finish()
        ReportProgress(FinishProgress, $"Milestone created")
    End Sub

    Public ReadOnly Property CancellationPending As Boolean
        Get
            ' Only reads the worker's flag; callers must poll it to stop.
            Return _progressBar.Worker.CancellationPending
        End Get
    End Property

    Private Function GetItemProgress(notation As String, title As String)
        Return $"Processing clauses: {_itemCounter} of {_totalItems} ({notation} {title})"
    End Function

    Private Sub ReportProgress(progress As Double, message As String)
        ' CInt rounds the percentage. The user state is always {title, message}, and the title set
        ' by StartBackup stays for later stages.
        _progressBar.Worker.ReportProgress(CInt(progress * 100), New String() {_title, message})
    End Sub
End Class
