' Wraps the specification's backup call so a failure comes back as False instead of an exception,
' with the exception message logged. The benchmark milestone opens before the call and closes in
' Finally, so it ends on success and on failure alike.
Imports FenviTo

Public Class BackupCreator
    Implements ICreateBackup

    Private _specification As DorvaBex.Specification

    Public Sub New(specification As DorvaBex.Specification)
        _specification = specification
    End Sub

    Public Function CreateBackup(strBackupLocation As String) As Boolean Implements ICreateBackup.CreateBackup
        Try
            QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.Create("Milestone.Backup.Create", "")

            _specification.CreateBackup(strBackupLocation)

            Return True
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Exception, ex.Message)
            Return False
        Finally
            QUAVOVEXSpecificationUtil.Benchmarker.BenchMark.End("Milestone.Backup.Create", "")
        End Try
    End Function
End Class
