''' <summary>
''' Entity subclass whose Type is Generic (-1), with a factory that stamps each new instance with a
''' fresh Guid and local creation time.
''' </summary>
Public Class GenericEntity
    Inherits Entity

    ''' <summary>
    ''' Because it shadows, a call made through the Entity name does not reach this factory.
    ''' </summary>
    Public Shared Shadows Function CreateNewEntity(objParent As QUAVOVEXSpecObject) As GenericEntity
        Return New GenericEntity(objParent) With {.EntityID = Guid.NewGuid, .CreatedDate = Date.Now}
    End Function

    Public Overrides ReadOnly Property Type As enumEntityType
        Get
            Return enumEntityType.Generic
        End Get
    End Property

    Public Sub New(objParent As QUAVOVEXSpecObject)
        MyBase.New(objParent)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

End Class
