' Represents one manufacturer product picked from product data as a tag. CreateItemTag fills it
' from an XmlElement of product fields plus a keyword GUID and a manufacturer GUID string, and
' marks it as PRODUCT_REF. QUAVOVEXPageXML turns the manufacturer GUID, tag type and product ID
' into a Man element for the page. GetBusinessObject maps the same data to a ManufacturerLinkInfo.
Imports ElteNex.Enums
Imports System.Xml

''' <summary>
''' Manufacturer product reference picked from QUAVOVEX Plus product data.
''' </summary>
Public Class QUAVOVEXPlusProducRefItemTag
    Inherits QUAVOVEXPlusItemTag

    Public Property KeywordID As Guid

    Public Property ManufacturerID As Guid

    Public Property QUAVOVEXPlusManufacturerID As String

    Public Property QUAVOVEXPlusProductID As String

    Public Property ManufacturerName As String

    Public Property ProductName As String

    Public Property RangeText As String

    Public Property DateModified As Date

    Public Property Approvals As String

    Public Property QUAVOVEXPlusProductFilename As String

    Public Property ProductReferenceXML As XElement

    ''' <summary>
    ''' ProductReference receives the product name and QUAVOVEXPlusProductXml receives the product
    ''' ID string; no other fields are carried over.
    ''' </summary>
    Public Function GetBusinessObject() As DorvaBex.ManufacturerLinkInfo
        Dim objNewReference As DorvaBex.ManufacturerLinkInfo

        objNewReference = New DorvaBex.ManufacturerLinkInfo With
            {.KeywordID = KeywordID,
            .ManufacturerID = ManufacturerID,
            .ProductReference = ProductName,
            .QUAVOVEXPlusProductXml = QUAVOVEXPlusProductID}

        Return objNewReference
    End Function

    Public Overrides ReadOnly Property QUAVOVEXPageXML As XElement
        Get

            Dim xelGen As XElement

            ' The tag type is written as its integer value, and DisplayTitle becomes the text of
            ' the inner Txt, escaped by the XML literal.
            xelGen =
                <Txt>
                        <Man id=<%= ManufacturerID %> type=<%= Convert.ToInt32(QUAVOVEXPlusTagType) %> quavovexPlusID=<%= QUAVOVEXPlusProductID %>>
                            <Txt>
                                <%= DisplayTitle %>
                            </Txt>
                        </Man>
                    </Txt>

            Return xelGen

        End Get

    End Property

    Public Shared Function CreateItemTag(ByVal objKeywordID As Guid, ByVal strManufacturerID As String, ByVal objXml As XmlElement) As QUAVOVEXPlusProducRefItemTag
        Dim objNewTag As QUAVOVEXPlusProducRefItemTag

        objNewTag = New QUAVOVEXPlusProducRefItemTag()
        With objNewTag

            .KeywordID = objKeywordID
            ' Guid.Parse throws on a string that is not a GUID, so the manufacturer ID must
            ' already be well-formed.
            .ManufacturerID = Guid.Parse(strManufacturerID)

            ' ProductID, Name, ManufacturerID, ManufacturerName and Filename are required:
            ' SelectSingleNode gives Nothing for a missing child, and InnerText then throws.
            .QUAVOVEXPlusProductID = objXml.SelectSingleNode("ProductID").InnerText
            .QUAVOVEXPlusTagType = modEnum.QUAVOVEXPlusTagTypes.PRODUCT_REF
            .DisplayTitle = objXml.SelectSingleNode("Name").InnerText
            .ProductName = .DisplayTitle
            .QUAVOVEXPlusManufacturerID = objXml.SelectSingleNode("ManufacturerID").InnerText
            .ManufacturerName = objXml.SelectSingleNode("ManufacturerName").InnerText
            .QUAVOVEXPlusProductFilename = objXml.SelectSingleNode("Filename").InnerText


            If objXml.SelectSingleNode("RangeText") IsNot Nothing Then
                .RangeText = objXml.SelectSingleNode("RangeText").InnerText
            End If

            If objXml.SelectSingleNode("DateModified") IsNot Nothing Then
                Dim strDate As String

                strDate = objXml.SelectSingleNode("DateModified").InnerText
                ' Parsing follows the current culture. An unparseable date leaves DateModified as
                ' Date.MinValue instead of raising an error.
                Date.TryParse(strDate, .DateModified)

            End If

            If objXml.SelectSingleNode("Approvals") IsNot Nothing Then
                .Approvals = objXml.SelectSingleNode("Approvals").InnerText
            End If

        End With

        Return objNewTag

    End Function


End Class
