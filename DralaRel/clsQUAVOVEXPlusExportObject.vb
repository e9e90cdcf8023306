' Builds a flat manufacturer record for export. It takes the id, the quavovexPlusID attribute, the
' trimmed text and the type from the first Man element under PrV/Txt in the given XML. It then
' looks up the manufacturer in the Specification by that id to copy email, website, address lines,
' post code and telephone. The parameterless constructor leaves every property Nothing.
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports DorvaBex
Imports ElteNex
Imports QUAVOVEXSpecificationUtil
Imports ElteNex.Commands
Imports ElteNex.Enums
Imports ElteNex.clsRevision
Imports System.Linq

Public Class clsQUAVOVEXPlusExportObject
    Public Property ManufacturerIDName As String
    Public Property ManufacturerTextName As String
    Public Property ManufacturerWebsite As String
    Public Property ManufactureEmail As String
    Public Property ProductReference As String
    Public Property ManufactureID As String
    Public Property AddressLine1 As String
    Public Property AddressLine2 As String
    Public Property AddressLine3 As String
    Public Property AddressLine4 As String
    Public Property AddressLine5 As String
    Public Property AddressLine6 As String
    Public Property PostCode As String
    Public Property TelephoneNumber As String
    Public Property FaxNumber As String
    Public Property LastModifedDate As String
    Public Property LastModifiedUser As String
    Public Property Type As String

    Public Sub New()

    End Sub

    Public Sub New(xElemQUAVOVEXPlusMan As XElement, objSpec As Specification)
        Try
            ' Takes the first Man element beneath PrV and Txt; if there is none, every property
            ' stays Nothing and the constructor returns without logging.
            Dim xElemManForQUAVOVEXPlus As XElement = (From el In xElemQUAVOVEXPlusMan.<PrV>.<Txt>.<Man> Select el).FirstOrDefault()

            If xElemManForQUAVOVEXPlus Is Nothing Then
                Exit Sub
            End If

            ManufactureID = xElemManForQUAVOVEXPlus.@id
            ManufacturerIDName = xElemManForQUAVOVEXPlus.@quavovexPlusID
            ManufacturerTextName = xElemManForQUAVOVEXPlus.Value.Trim
            Type = xElemManForQUAVOVEXPlus.@type
            ' A missing or malformed id makes New Guid throw. If the lookup returns Nothing, the
            ' next line throws. Either way the fields set above keep their values and the rest
            ' stay Nothing.
            Dim objManufacturer As Manufacturer = objSpec.GetManufacturerByID(New Guid(xElemManForQUAVOVEXPlus.@id), True)
            ManufactureEmail = objManufacturer.Email
            ManufacturerWebsite = objManufacturer.Url
            AddressLine1 = objManufacturer.AddressLine01
            AddressLine2 = objManufacturer.AddressLine02
            AddressLine3 = objManufacturer.AddressLine03
            AddressLine4 = objManufacturer.AddressLine04
            AddressLine5 = objManufacturer.AddressLine05
            AddressLine6 = objManufacturer.AddressLine06
            PostCode = objManufacturer.PostCode
            TelephoneNumber = objManufacturer.Telephone
        Catch ex As Exception
            ' Only the message is logged and nothing is rethrown, so the caller always gets an
            ' object, possibly partly filled.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try
    End Sub
End Class
