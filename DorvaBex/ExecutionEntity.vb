''' <summary>
''' Entity subclass whose Type is always Execution, with a factory that gives each new instance a
''' fresh Guid and local creation time.
''' </summary>
Public Class ExecutionEntity
    Inherits Entity

    ''' <summary>
    ''' Shadows, not Overrides: this runs only when called through the ExecutionEntity name.
    ''' </summary>
    Public Shared Shadows Function CreateNewEntity(objParent As QUAVOVEXSpecObject) As ExecutionEntity
        Return New ExecutionEntity(objParent) With {.EntityID = Guid.NewGuid, .CreatedDate = Date.Now}
    End Function

    Public Overrides ReadOnly Property Type As enumEntityType
        Get
            Return enumEntityType.Execution
        End Get
    End Property

    Public Sub New(objParent As QUAVOVEXSpecObject)
        MyBase.New(objParent)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

End Class
