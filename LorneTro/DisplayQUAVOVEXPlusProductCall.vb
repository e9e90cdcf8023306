''' <summary>
''' Carries a manufacturer name and a product name as a QUAVOVEXPlusCall, and Id joins them with an
''' underscore, so "M" and "P" give "M_P".
''' </summary>
Public Class DisplayQUAVOVEXPlusProductCall
    Implements QUAVOVEXPlusCall
    Public strManufacturerName As String
    Public strProductName As String

    Public Sub New(ByVal strManufacturerName As String, ByVal strProductName As String)
        Me.strManufacturerName = strManufacturerName
        Me.strProductName = strProductName
    End Sub

    Public Function Id() As String Implements QUAVOVEXPlusCall.Id
        Return String.Format("{0}_{1}", strManufacturerName, strProductName)
    End Function
End Class
