''' <summary>
''' What the create-milestone form hands to the creation: the milestone's code, label and notes,
''' and whether and where the job is backed up first.
''' </summary>
Public Class CreateNewMilestoneViewModel
    Public Property CreateBackup As Boolean
    Public Property BackupLocation As String
    Public Property LabelTitle As String
    Public Property LabelCode As String
    Public Property LabelNotes As String
    Public Property ForDocument As String
End Class
