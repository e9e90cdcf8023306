Namespace SearchService

    ''' <summary>
    ''' A search hit that is an office master rather than a library clause; the library search
    ''' service sends library clauses only (IsOfficeMaster False).
    ''' </summary>
    Partial Public Class SearchDocument

        Public Property IsOfficeMaster As Boolean

        Public Property OfficeMasterInfo As ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite

    End Class

End Namespace
