''' <summary>
''' Writes a backup to a location; PerformBackup treats False as failure.
''' </summary>
Public Interface ICreateBackup
    Function CreateBackup(ByVal strBackupLocation As String) As Boolean
End Interface
