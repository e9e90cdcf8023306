Public Class OutstandingValidateSummary

    Public Enum SourceType
        ''' <summary>
        ''' Zero, so an unassigned SourceType reads as NotSet.
        ''' </summary>
        [NotSet] = 0
        [QUAVOVEX] = 1
        [OfficeMaster] = 2
    End Enum

    Public Property OutOfDateUpdateIDs As New List(Of Guid)
    Public Property OutOfDateWithQUAVOVEX As Boolean
    Public Property OutOfDateWithOfficeMaster As Boolean
    Public Property OutOfDateWithOfficeMasterAgainstQUAVOVEX As Boolean


End Class
