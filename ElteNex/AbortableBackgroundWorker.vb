Imports System.ComponentModel
Imports System.Threading
Imports DorvaBex
Imports QUAVOVEXLogging
Public Class AbortableBackgroundWorker
    Inherits BackgroundWorker

    Private workerThread As Thread

    Protected Overrides Sub OnDoWork(ByVal e As DoWorkEventArgs)
        ' Kept so that Abort can target the thread that is running DoWork.
        workerThread = Thread.CurrentThread
        Try
            MyBase.OnDoWork(e)
        Catch ex As ThreadAbortException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, "Error receiving notification " & ex.Message)
            e.Cancel = True  'We must set Cancel property to true!
            ' Cancel makes RunWorkerCompleted report Cancelled. ResetAbort stops the abort from
            ' being raised again at the end of this Catch.
            Thread.ResetAbort() 'Prevents ThreadAbortException propagation
        Finally
            workerThread = Nothing
        End Try
    End Sub

    Public Sub Abort()
        ' Read once: the worker clears the field when DoWork ends.
        Dim objThread As Thread = workerThread
        If objThread IsNot Nothing Then
            objThread.Abort()
            workerThread = Nothing
        End If
    End Sub

End Class
