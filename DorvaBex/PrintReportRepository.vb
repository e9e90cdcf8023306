''' <summary>
''' Repository for PrintReport objects that adds nothing to the inherited BaseRepository behaviour.
''' </summary>
Public Class PrintReportRepository
    Inherits BaseRepository(Of PrintReport)

#Region "Constructors"
    Public Sub New(ByVal objSpec As Specification, ByVal objConnection As IDbConnection)
        MyBase.New(objSpec, objConnection)
    End Sub
#End Region

End Class
