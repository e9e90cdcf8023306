' Repositories for contracts and contract link info, each bound to a Specification and a shared
' connection, with all data access inherited from BaseRepository.
Imports System.Data
Imports DorvaBex.Factories

Public Class ContractLinkInfoRepository
    Inherits BaseRepository(Of ContractLinkInfo)

    Public Sub New(ByVal objSpec As Specification, ByVal objConn As IDbConnection)
        MyBase.New(objSpec, objConn)
    End Sub

End Class


Public Class ContractRepository
    Inherits BaseRepository(Of Contract)

    Public Sub New(ByVal objSpec As Specification, ByVal objConn As IDbConnection)
        MyBase.New(objSpec, objConn)
    End Sub

End Class
