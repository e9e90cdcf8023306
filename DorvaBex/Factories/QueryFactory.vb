Namespace Factories

    Public NotInheritable Class QueryFactory
        Private Shared ReadOnly _padlock As New Object()

        ''' <summary>
        ''' Every call returns a new SQLite query factory tagged with objType.
        ''' </summary>
        Public Shared Function GetInstance(objType As System.Type) As IQueryFactory

            SyncLock _padlock
                Dim factory As IQueryFactory = New SqlLiteQueryFactory With {.FactoryType = objType}
                Return factory
            End SyncLock

        End Function
    End Class

End Namespace
