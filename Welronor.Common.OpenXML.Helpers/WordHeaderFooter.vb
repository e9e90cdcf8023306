' Hands out relationship IDs of the form "rIdN" and wraps them in header or footer references of
' the Default type.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class WordHeaderFooter

    Public ReadOnly Property ReferenceID As String

    ''' <summary>
    ''' The counter is shared by all instances, so the first gets "rId1" and the next "rId2".
    ''' </summary>
    Private Shared ID As Integer = 1

    Public Sub New()
        Me._ReferenceID = String.Format("rId{0}", ID)
        ID += 1
    End Sub

    ''' <summary>
    ''' Header and footer references from the same instance carry the same ID.
    ''' </summary>
    Public Function CreateOpenXMLHeader() As HeaderReference
        Dim oHeaderReference As New HeaderReference
        oHeaderReference.Type = New EnumValue(Of HeaderFooterValues)(HeaderFooterValues.Default)
        oHeaderReference.Id = Me._ReferenceID

        Return oHeaderReference
    End Function

    Public Function CreateOpenXMLFooter() As FooterReference
        Dim oFooterReference As New FooterReference
        oFooterReference.Type = New EnumValue(Of HeaderFooterValues)(HeaderFooterValues.Default)
        oFooterReference.Id = Me._ReferenceID

        Return oFooterReference
    End Function

End Class
