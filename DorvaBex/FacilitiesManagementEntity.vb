''' <summary>
''' Entity whose Type is always FacilitiesManagement. CreateNewEntity passes the parent to the base
''' constructor, then assigns a new GUID as EntityID and the current local time as CreatedDate. The
''' empty public constructor is kept so the object can be serialized.
''' </summary>
Public Class FacilitiesManagementEntity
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
            Return enumEntityType.FacilitiesManagement
        End Get

    End Property

#End Region

    Public Shared Function CreateNewEntity(objParent As QUAVOVEXSpecObject) As FacilitiesManagementEntity
        Dim objFM As New FacilitiesManagementEntity(objParent)

        objFM.EntityID = Guid.NewGuid()
        objFM.CreatedDate = Date.Now

        Return objFM
    End Function
End Class
