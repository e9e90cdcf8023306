' Delegates matching each IProgressBar method's signature one for one, so any of those methods can
' be wrapped as a delegate, for example for Control.Invoke.
Namespace UI
    Public Delegate Sub ProgressBarStartedDelgate(ByVal strMessage As String)

    Public Delegate Sub ProgressBarUpdateTitleDelegate(ByVal strTitle As String)

    Public Delegate Sub ProgressBarDisplayMessageDelegate(ByVal strMessage As String)

    Public Delegate Sub ProgressBarDisplayMessageWithProgress(ByVal strMessage As String, ByVal intValue As Integer, ByVal intOfTotal As Integer)

    Public Delegate Sub ProgressBarFinishedDelgate()

    Public Delegate Sub ProgressBarErrorOccurredDelegate(ByVal ex As Exception)
End Namespace
