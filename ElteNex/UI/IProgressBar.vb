' Progress display contract: start message, title and message updates, value-of-total progress,
' finish, error reporting and a closed notification.
Namespace UI
    Public Interface IProgressBar
        Sub Started(ByVal strMessage As String)
        Sub DisplayTitle(ByVal strTitle As String)
        Sub DisplayMessage(ByVal strMessage As String)
        Sub DisplayMessageWithProgress(ByVal strMessage As String, ByVal intValue As Integer, ByVal intOfTotal As Integer)
        Sub Finished()

        Event ProgressBarClosed(ByVal sender As Object)
        Sub ErrorOccurred(ByVal ex As Exception)
    End Interface
End Namespace
