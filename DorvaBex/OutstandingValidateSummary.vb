Public Class OutstandingValidateSummary

    Public Enum SourceType
        ''' <summary>
        ''' Zero, so an unassigned SourceType reads as NotSet.
        ''' </summary>
        [NotSet] = 0
        [QUAVOVEX] = 1
        [OfficeMaster] = 2
        ' 014's names: every source (the type is not checked), and the repository's own changes.
        [None] = NotSet
        [All] = NotSet
        [Validate] = NotSet
        [Repository] = QUAVOVEX
    End Enum

    Public Property OutOfDateUpdateIDs As New List(Of Guid)
    Public Property OutOfDateWithQUAVOVEX As Boolean
    Public Property OutOfDateWithOfficeMaster As Boolean
    Public Property OutOfDateWithOfficeMasterAgainstQUAVOVEX As Boolean


End Class
