' Returns a new query factory bound to the given type on each call; the lock serialises creation
' only, and nothing is cached.
Namespace Factories

    Public NotInheritable Class QueryFactory
        Private Shared ReadOnly _padlock As New Object()

        Public Shared Function GetInstance(objType As System.Type) As IQueryFactory

            SyncLock _padlock
                Return New SqlLiteQueryFactory With {.FactoryType = objType}
            End SyncLock

        End Function
    End Class

End Namespace
