' Describes, as a QUAVOVEXPlusCall, a request to show guidance for one entity, holding its
' notation, entity type, ID and three flags. Id joins every field into one key, so two calls with
' equal fields share an Id.
Imports DorvaBex

Public Class DisplayEntityGuidanceCall
    Implements QUAVOVEXPlusCall
    Public strNotation As String
    Public enmSelectedEntityType As Entity.enumEntityType
    Public objEntityID As Guid
    Public boolGetProducts As Boolean

    Public boolIsRefresh As Boolean = False
    ' Used when a system product is has been selected so the more detailed message can be shown
    Public boolHasManufacturerClauseItem As Boolean = False

    Public Sub New(ByVal strNotation As String, ByVal enmSelectedEntitytype As Entity.enumEntityType, ByVal objEntityID As Guid, ByVal boolGetProducts As Boolean, ByVal boolIsRefresh As Boolean, boolHasManufacturerClauseItem As Boolean)
        Me.strNotation = strNotation
        Me.enmSelectedEntityType = enmSelectedEntitytype
        Me.objEntityID = objEntityID
        Me.boolGetProducts = boolGetProducts
        Me.boolIsRefresh = boolIsRefresh
        Me.boolHasManufacturerClauseItem = boolHasManufacturerClauseItem
    End Sub

    Public Function Id() As String Implements QUAVOVEXPlusCall.Id
        ' The fields are public and can change, so Id reflects their current values. Notation "A1"
        ' with flags True, False, False gives "A1_", the Guid, "_True_False_False_" and then the
        ' entity type's name.
        Return String.Format("{0}_{1}_{2}_{3}_{4}_{5}", strNotation, objEntityID.ToString(), boolGetProducts, boolIsRefresh, boolHasManufacturerClauseItem, enmSelectedEntityType)
    End Function
End Class
