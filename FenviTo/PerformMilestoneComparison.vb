' Builds an XML comparison of a whole job, one system or one prelim, either between two milestone
' labels or between a label and the current data. Compare primes the label caches, dispatches on
' the request type, and wraps the XML, a cancellation flag or a caught exception in a
' ComparisonResult that carries the report id. CompareWithProgress passes itself to an
' IMilestoneCacheProgress and raises ComparisonComplete with the worker's completion result.
Imports DorvaBex
Imports QuataLix
Imports System.Math

Public Class PerformMilestoneComparison
    Implements IPerformMilestoneComparison

    Private _specification As Specification

    Public Sub New(specification As Specification)
        _specification = specification
    End Sub

    Public Event ComparisonComplete(ByVal result As ComparisonResult) Implements IPerformMilestoneComparison.ComparisonComplete

    Public Sub CompareWithProgress(ByVal request As PerformMilestoneComparisonRequest, ByVal progressBar As IMilestoneCacheProgress) Implements IPerformMilestoneComparison.CompareWithProgress
        ' The handler is attached before CompareMilestones starts the work, so the completion is
        ' not missed.
        AddHandler progressBar.Worker.RunWorkerCompleted, AddressOf ProgressCompelte
        progressBar.CompareMilestones(request, Me)
    End Sub

    Public Function Compare(ByVal request As PerformMilestoneComparisonRequest, ByVal progress As ICompareMilestoneProgress) As ComparisonResult Implements IPerformMilestoneComparison.Compare
        Try
            progress.StartCompare(request)

            ' Label caches are primed before any XML is built. Today comparisons also prime the
            ' current data inside the type-specific method.
            PrimeCacheForMilestones(request)

            Dim resultxml As XElement = GenerateComparisonXML(request, progress)
            ' Cancellation is checked only here, after generation returns. A cancelled result
            ' carries the report id but no XML or comparison type.
            If progress.CancellationPending Then
                Return New ComparisonResult() With {
                    .ReportID = request.ReportID,
                    .Cancelled = True
                }
            End If

            ' Link data is cleared both before the comparison, in PrimeCacheForMilestones, and
            ' after it, so link entries loaded during this run are not kept.
            progress.Finalising()

            'Clear label link caches as required in the event a label has been edited and deleted.
            _specification.CacheAccessor.ClearCache(Of LabelLinkInfo)()

            Return New ComparisonResult() With {
                .ComparisonResultXML = resultxml,
                .ReportID = request.ReportID,
                .ComparisonType = request.Type
            }

        Catch ex As Exception
            ' Any exception, including NotImplementedException for an unhandled type, is returned
            ' in the result with only the report id set.
            Return New ComparisonResult() With {
                .ReportID = request.ReportID,
                .Exception = ex
            }
        End Try
    End Function

    Private Sub ProgressCompelte(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' Cancellation and exceptions from Compare arrive inside this result object, which is
        ' forwarded unchanged.
        Dim result As ComparisonResult = e.Result
        RaiseEvent ComparisonComplete(result)
    End Sub

    Private Function GenerateComparisonXML(ByVal request As PerformMilestoneComparisonRequest, ByVal progress As ICompareMilestoneProgress) As XElement

        ' FullSpec shares Job's value, so it takes the Job branch.
        Select Case request.Type
            Case PerformMilestoneComparisonRequestType.Job
                Return GenerateComparisonXMLForJob(request, progress)
            Case PerformMilestoneComparisonRequestType.System
                Return GenerateComparisonXMLForSystem(request, progress)
            Case PerformMilestoneComparisonRequestType.Prelim
                Return GenerateComparisonXMLForPrelim(request, progress)
            Case Else
                Throw New NotImplementedException("There is no comparison method implemented for this type of comparison request")
        End Select

    End Function

    Private Function GenerateComparisonXMLForJob(ByVal request As PerformMilestoneComparisonRequest, ByVal progress As ICompareMilestoneProgress) As XElement
        ' A today comparison refreshes and primes the whole job's current data, then compares it
        ' to FirstLabel. Otherwise both labels are compared, passing True and the progress object.
        If request.IsComparingToday Then
            progress.RefreshingData()

            _specification.CacheAccessor.PrimeCacheForMilestones()
            Return RevisionComparer.CompareProjectBetweenCurrentAndLabel(_specification, request.FirstLabel, progress)

        Else
            Return RevisionComparer.CompareProjectBetweenLabels(_specification, request.FirstLabel, request.SecondLabel, True, progress)
        End If
    End Function

    Private Function GenerateComparisonXMLForSystem(ByVal request As PerformMilestoneComparisonRequest, ByVal progress As ICompareMilestoneProgress) As XElement
        ' Same pattern for one system: only request.System is primed, and the comparer receives no
        ' progress object.
        If request.IsComparingToday Then
            progress.RefreshingData()

            _specification.CacheAccessor.PrimeCacheForMilestones(request.System)
            Return RevisionComparer.CompareSystemToRevisionLabel(_specification, request.System, request.FirstLabel)

        Else
            Return RevisionComparer.CompareSystemRevisionLabels(_specification, request.System, request.FirstLabel, request.SecondLabel)
        End If
    End Function

    Private Function GenerateComparisonXMLForPrelim(ByVal request As PerformMilestoneComparisonRequest, ByVal progress As ICompareMilestoneProgress) As XElement
        ' Same pattern, scoped to request.Prelim.
        If request.IsComparingToday Then
            progress.RefreshingData()

            _specification.CacheAccessor.PrimeCacheForMilestones(request.Prelim)
            Return RevisionComparer.ComparePrelimToRevisionLabel(_specification, request.Prelim, request.FirstLabel)

        Else
            Return RevisionComparer.ComparePrelimRevisionLabels(_specification, request.Prelim, request.FirstLabel, request.SecondLabel)
        End If
    End Function

    Private Sub PrimeCacheForMilestones(ByVal request As PerformMilestoneComparisonRequest)

        'Clear label link caches as required in the event a label has been edited and deleted.
        _specification.CacheAccessor.ClearCache(Of LabelLinkInfo)()

        _specification.CacheAccessor.PrimeCacheForLabel(request.FirstLabel)
        ' SecondLabel may be Nothing, in which case only FirstLabel is primed.
        If request.SecondLabel IsNot Nothing Then
            _specification.CacheAccessor.PrimeCacheForLabel(request.SecondLabel)
        End If

    End Sub

End Class
