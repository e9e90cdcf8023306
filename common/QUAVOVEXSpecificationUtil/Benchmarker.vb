Option Strict On

Imports System.Diagnostics
Imports QUAVOVEXLogging

Namespace Benchmarker

    ''' <summary>
    ''' Named timings: Create starts one, Note logs the time so far, Pause and Resume hold the clock, End logs the total.
    ''' Calls for a name that was not created (or has ended) are ignored.
    ''' </summary>
    Public NotInheritable Class BenchMark

        ''' <summary>
        ''' Holds each timing from Create until End, by name. Every read and write locks on the
        ''' dictionary itself, so calls from several threads don't corrupt it. A Nothing name
        ''' throws, because a Dictionary rejects a null key.
        ''' </summary>
        Private Shared ReadOnly m_colRunning As New Dictionary(Of String, Reporter)

        Private Sub New()
        End Sub

        Public Shared Function Create(ByVal strName As String, ByVal strDetail As String) As Reporter
            Dim objReporter As New Reporter(strName)
            SyncLock m_colRunning
                ' Assigning through the indexer replaces any running timing of the same name, so
                ' later calls find only the newest reporter.
                m_colRunning(strName) = objReporter
            End SyncLock
            ' The stopwatch started when the reporter was built, so the Start entry shows about 0
            ' ms.
            objReporter.Report("Start", strDetail)
            Return objReporter
        End Function

        Public Shared Sub Note(ByVal strName As String, ByVal strDetail As String)
            Dim objReporter As Reporter = Find(strName, False)
            If objReporter IsNot Nothing Then objReporter.Report("Note", strDetail)
        End Sub

        Public Shared Sub Pause(ByVal strName As String, ByVal strDetail As String)
            Dim objReporter As Reporter = Find(strName, False)
            ' In a one-line If, both statements after Then run only when the name is found.
            ' Stopping an already stopped Stopwatch does nothing, so a second Pause keeps the same
            ' total.
            If objReporter IsNot Nothing Then objReporter.Clock.Stop() : objReporter.Report("Pause", strDetail)
        End Sub

        Public Shared Sub [Resume](ByVal strName As String, ByVal strDetail As String)
            Dim objReporter As Reporter = Find(strName, False)
            If objReporter IsNot Nothing Then objReporter.Clock.Start() : objReporter.Report("Resume", strDetail)
        End Sub

        Public Shared Sub [End](ByVal strName As String, ByVal strDetail As String)
            ' Passing True removes the entry, so any later call with this name is ignored until
            ' Create is called again.
            Dim objReporter As Reporter = Find(strName, True)
            If objReporter IsNot Nothing Then objReporter.Clock.Stop() : objReporter.Report("End", strDetail)
        End Sub

        Private Shared Function Find(ByVal strName As String, ByVal bRemove As Boolean) As Reporter
            Dim objReporter As Reporter = Nothing
            SyncLock m_colRunning
                ' TryGetValue leaves objReporter as Nothing when the name is missing, and the
                ' entry is removed only when it was found.
                If m_colRunning.TryGetValue(strName, objReporter) AndAlso bRemove Then m_colRunning.Remove(strName)
            End SyncLock
            Return objReporter
        End Function

    End Class

    ''' <summary>
    ''' One running timing; writes its steps, with the time elapsed, to the program's log.
    ''' </summary>
    Public NotInheritable Class Reporter

        Friend ReadOnly Name As String
        Friend ReadOnly Clock As Stopwatch = Stopwatch.StartNew()

        Friend Sub New(ByVal strName As String)
            Name = strName
        End Sub

        Friend Sub Report(ByVal strStep As String, ByVal strDetail As String)
            ' For example, a Note 250 ms after Create for "Load" logs "BenchMark Load Note at 250
            ' ms: …", and paused time is left out of the count.
            Logging.WriteLogEntry(Logging.enumItemSeverity.DebugInfo, "BenchMark {0} {1} at {2} ms: {3}", Name, strStep, Clock.ElapsedMilliseconds, strDetail)
        End Sub

    End Class

End Namespace
