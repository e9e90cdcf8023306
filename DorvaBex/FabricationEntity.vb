''' <summary>
''' Entity whose Type is always Fabrication. CreateNewEntity builds one under the given parent, then
''' gives it a fresh GUID as EntityID and stamps CreatedDate with the current local time. The public
''' parameterless constructor is kept for serialization.
''' </summary>
Public Class FabricationEntity
    Inherits Entity


#Region "Constructs"
    Public Sub New(objParent As QUAVOVEXSpecObject)
        MyBase.New(objParent)
    End Sub

    'Empty constructor must be public to allow object serialization
    Public Sub New()

    End Sub

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property Type As enumEntityType
        Get
            Return enumEntityType.Fabrication
        End Get
    End Property

#End Region


    Public Shared Function CreateNewEntity(objParent As QUAVOVEXSpecObject) As FabricationEntity
        Dim objFab As New FabricationEntity(objParent)

        objFab.EntityID = Guid.NewGuid()
        objFab.CreatedDate = Date.Now

        Return objFab
    End Function

End Class
