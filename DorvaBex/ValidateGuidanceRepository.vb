''' <summary>
''' Repository for ValidateGuidance objects that relies entirely on inherited BaseRepository
''' methods.
''' </summary>
Public Class ValidateGuidanceRepository
    Inherits BaseRepository(Of ValidateGuidance)

#Region "Constructors"
    Public Sub New(ByVal objSpec As Specification, ByVal objConn As IDbConnection)
        MyBase.New(objSpec, objConn)
    End Sub
#End Region
End Class
