''' <summary>
''' Entity subclass whose Type is always ManufacturerProduct (2), with a factory that gives each new
''' instance a fresh Guid and creation time.
''' </summary>
Public Class ManufacturerProductEntity
    Inherits Entity

    Public Shared Shadows Function CreateNewEntity(objParent As QUAVOVEXSpecObject) As ManufacturerProductEntity
        ' Date.Now is local time, not UTC, so CreatedDate follows the machine's clock and time
        ' zone.
        Return New ManufacturerProductEntity(objParent) With {.EntityID = Guid.NewGuid, .CreatedDate = Date.Now}
    End Function

    Public Overrides ReadOnly Property Type As enumEntityType
        Get
            Return enumEntityType.ManufacturerProduct
        End Get
    End Property

    Public Sub New(objParent As QUAVOVEXSpecObject)
        MyBase.New(objParent)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

End Class
