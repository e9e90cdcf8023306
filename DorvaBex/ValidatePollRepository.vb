''' <summary>
''' Repository for ValidatePolling objects that relies entirely on inherited BaseRepository methods.
''' </summary>
Public Class ValidatePollRepository
    Inherits BaseRepository(Of ValidatePolling)

#Region "Constructors"
    Public Sub New(ByVal objSpec As Specification, ByVal objConn As IDbConnection)
        MyBase.New(objSpec, objConn)
    End Sub
#End Region
End Class
