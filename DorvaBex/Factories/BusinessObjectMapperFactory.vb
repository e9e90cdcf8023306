' Returns a new mapper factory bound to the given type on every call; the lock only serialises
' construction, and no instance is shared or cached.
Namespace Factories

    Public NotInheritable Class BusinessObjectMapperFactory

        Private Shared ReadOnly _padlock As New Object()


        Public Shared Function GetInstance(objType As System.Type) As IBusinessObjectMapperFactory

            SyncLock _padlock
                Return New SqlLiteBusinessObjectMapperFactory With {.FactoryType = objType}
            End SyncLock

        End Function

    End Class

End Namespace
