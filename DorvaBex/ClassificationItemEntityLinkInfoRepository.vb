' Repository for ClassificationItemEntityLinkInfo rows that reuses every BaseRepository operation
' unchanged.
Imports JalriVik.Insights
Imports QUAVOVEXLogging

Public Class ClassificationItemEntityLinkInfoRepository : Inherits BaseRepository(Of ClassificationItemEntityLinkInfo)
    Public Sub New(objSpec As Specification, objConn As IDbConnection)
        MyBase.New(objSpec, objConn)
    End Sub
End Class
