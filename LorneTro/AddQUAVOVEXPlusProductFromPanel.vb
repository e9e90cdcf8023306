' Adds a product, given as an XML node, to one clause of the open specification.
' AddQuavovexPlusProduct runs the steps in order: it finds the target entity, checks the licence
' service level, gets the system manufacturer keyword and asks the user before replacing an
' existing product. It then finds or builds the Manufacturer record and the product reference
' keyword and logs a usage stat. Finally it passes the keyword and the product XML to
' AddQUAVOVEXProductItemsToClause. Once a specification is present, the Finally block saves its
' structure whether the steps finish, exit early or throw.
Imports System.Xml
Imports JalriVik.Insights
Imports QUAVOVEXLogging
Imports ElteNex.QUAVOVEXPlusService
Imports DorvaBex
Imports QuataLix
Imports NorleZo
Imports LorneTro.QUAVOVEXPlus.ManufacturerService

''' <summary>
''' Entry point from the product panel. It checks the clause and licence, asks before replacing an
''' existing product, finds or creates the manufacturer and the product reference keyword, logs a
''' stat, and then hands over to AddQUAVOVEXProductItemsToClause.
''' </summary>
Public Class AddQUAVOVEXPlusProductFromPanel
    Private ReadOnly _specification As Specification
    Private ReadOnly _licence As LicenceInfo


    Private ReadOnly m_addQUAVOVEXProductItemsToClause As AddQUAVOVEXProductItemsToClause
    ''' <summary>
    ''' Used here only to send the usage stat in LogQUAVOVEXPlusStats.
    ''' </summary>
    Private m_objQUAVOVEXPlusService As NextGenQUAVOVEXPlusService
    Private ReadOnly _quavovexPlusHelper As QUAVOVEXPlusHelper
    ''' <summary>
    ''' Built in the constructor from the same specification rather than passed in, so it always
    ''' works against _specification.
    ''' </summary>
    Private ReadOnly _manufacturerClauseItemService As IManufacturerClauseItemService

    Sub New(ByVal specification As Specification, ByVal license As LicenceInfo, ByVal objQUAVOVEXPlusService As NextGenQUAVOVEXPlusService, ByVal addQUAVOVEXProductItemsToClause As AddQUAVOVEXProductItemsToClause, QUAVOVEXPlusHelper As QUAVOVEXPlusHelper)
        _specification = specification
        _licence = license
        m_objQUAVOVEXPlusService = objQUAVOVEXPlusService
        m_addQUAVOVEXProductItemsToClause = addQUAVOVEXProductItemsToClause
        _quavovexPlusHelper = QUAVOVEXPlusHelper
        _manufacturerClauseItemService = New ManufacturerClauseItemService(specification)
    End Sub

    Public Sub AddQuavovexPlusProduct(clauseItemId As String, clauseId As Guid, productXml As XmlNode, ByVal clauseOverride As String, ByVal productRef As String, ByVal isFromAddToJob As Boolean)
        Try
            If _specification Is Nothing Then Exit Sub

            Dim objTargetEntity As Entity = _specification.GetEntityByID(clauseId)
            ' The save list type follows the caller: AddToJob when adding into a job, Structure
            ' otherwise. Both the manufacturer and keyword writes below receive it or the matching
            ' flag.
            Dim saveListType = If(isFromAddToJob, SaveListItemType.AddToJob, SaveListItemType.Structure)

            If objTargetEntity Is Nothing Then Exit Sub

            ' Read-only content stops the add here, and IsInServiceLevel has already shown the
            ' user why.
            If Not IsInServiceLevel(objTargetEntity.GetTotalServiceLevel()) Then
                Exit Sub
            End If

            Dim arrParentKeywords = objTargetEntity.GetFirstLevelKeywords()

            Dim manufacturerKeyword = objTargetEntity.GetSystemManufacturerKeyword()

            If manufacturerKeyword Is Nothing Then ' keyword may be null if clauseitem extends user structure
                ' Gives the later steps a keyword whose parent, sort order and editor ids they
                ' read when the entity has no system manufacturer keyword of its own.
                manufacturerKeyword = _manufacturerClauseItemService.GetManufacturerClauseItem(objTargetEntity, saveListType)
            End If

            Dim quavovexKeywordId As String = _quavovexPlusHelper.GetQUAVOVEXKeywordId(objTargetEntity)
            ' A product counts as present only when the keyword carrying this clause's product
            ' reference id holds a value containing "<Man". An empty reference keyword does not
            ' raise the prompt.
            Dim productExists As Boolean = arrParentKeywords.Any(
                Function(x) x.QUAVOVEXKeywordID = quavovexKeywordId AndAlso
                x.KeywordValue IsNot Nothing AndAlso x.KeywordValue.Contains("<Man"))

            ' Any answer other than Yes abandons the add, and the Finally block still saves the
            ' structure.
            If productExists AndAlso MessageBox.Show("A product already exists. Adding another will remove all existing values for the clause." & vbCrLf & vbCrLf &
                                                 "Do you wish to continue?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) <> DialogResult.Yes Then
                Exit Sub
            End If

            'If QUAVOVEX Plus manufacturer exists then deal with as usual
            Dim manufacturer = GetManufacturer(manufacturerKeyword, productXml, saveListType)

            ' An existing reference keyword is updated in place, even one with no manufacturer
            ' value, so a second one is not created.
            Dim currentProductReferenceKeyword = arrParentKeywords.FirstOrDefault(Function(x) x.QUAVOVEXKeywordID = quavovexKeywordId)
            If currentProductReferenceKeyword Is Nothing Then
                currentProductReferenceKeyword = CreateNewProductReferenceKeyword(manufacturerKeyword, manufacturer, objTargetEntity, productRef, quavovexKeywordId, productXml, isFromAddToJob)
            Else
                _quavovexPlusHelper.UpdateCurrentProductReferenceKeyword(currentProductReferenceKeyword, productRef, manufacturer, productXml, saveListType)
            End If

            ' Runs after the product keyword is settled, so the system manufacturer keyword
            ' reflects the manufacturer just found or created.
            _quavovexPlusHelper.UpdateSystemManufacturerKeyword(manufacturerKeyword, manufacturer, isFromAddToJob, True)

            ' Stat logging catches its own errors, so a failure there does not stop the product
            ' being added.
            LogQUAVOVEXPlusStats(productXml, isFromAddToJob)

            Dim title As String = String.Empty
            ' A "//" XPath searches the node's whole document, not just its children. When there
            ' is no title the title stays empty.
            Dim titleNode As XmlNode = productXml.SelectSingleNode("//title")
            If Not (titleNode Is Nothing) Then
                title = titleNode.InnerText
            End If

            ' The XML goes on as a string, and the items step parses it again before parking or
            ' removing the clause's existing items.
            m_addQUAVOVEXProductItemsToClause.AddQUAVOVEXProductToSpec(currentProductReferenceKeyword, productXml.OuterXml.ToString, title, clauseOverride, Nothing, isFromAddToJob)
        Finally
            If _specification IsNot Nothing Then
                ' Saving here persists whatever was queued before an exception or early exit,
                ' including a newly added manufacturer or manufacturer clause item.
                _specification.SaveListManager.SaveStructure()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Manufacturers are matched by the product's folderName attribute. Only when the specification
    ''' has none is one built from the XML and added, using the manufacturer keyword's editor ids
    ''' and the caller's save list type.
    ''' </summary>
    Private Function GetManufacturer(manufacturerKeyword As Keyword, xmlProductXML As XmlNode, saveListType As SaveListItemType)
        Dim quavovexPlusID As String = xmlProductXML.Attributes("folderName").InnerText

        Dim manufacturer = _specification.GetManufacturerByQUAVOVEXPlusID(quavovexPlusID)
        If manufacturer Is Nothing Then
            manufacturer = CreateManufacturerFromXml(xmlProductXML)
            Dim saveItems As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(manufacturerKeyword)
            manufacturer.Add(False, saveItems, saveListType)
        End If

        Return manufacturer
    End Function

    Private Function CreateManufacturerFromXml(xmlProductXML As XmlNode)
        Dim productAddress As XmlNode = xmlProductXML.SelectSingleNode("//Address")
        Dim addresslines As New List(Of String)
        ' Address lines are collected in document order from anywhere in the document. Only the
        ' first six are used, and missing ones become empty strings.
        For Each ln As XmlNode In xmlProductXML.SelectNodes("//addressline")
            addresslines.Add(ln.InnerText)
        Next
        ' For example, three addressline elements give lnCount 3, so AddressLine01 to 03 are
        ' filled and 04 to 06 are set to "".
        Dim lnCount As Short = addresslines.Count
        Dim quavovexPlusID As String = xmlProductXML.Attributes("folderName").InnerText
        Dim objManufacturer As New Manufacturer

        With objManufacturer
            ' The ID comes from the helper, computed from the same folderName value that
            ' GetManufacturer looks up by.
            .ManufacturerID = _quavovexPlusHelper.GenerateGuidFromQUAVOVEXPlusId(quavovexPlusID)
            .ManufacturerName = xmlProductXML.Attributes("companyName").InnerText
            .ParentSpec = _specification
            .AddressLine01 = If(lnCount >= 1, addresslines(0), "")
            .AddressLine02 = If(lnCount >= 2, addresslines(1), "")
            .AddressLine03 = If(lnCount >= 3, addresslines(2), "")
            .AddressLine04 = If(lnCount >= 4, addresslines(3), "")
            .AddressLine05 = If(lnCount >= 5, addresslines(4), "")
            .AddressLine06 = If(lnCount >= 6, addresslines(5), "")
            ' These lookups also start with "//", so they search the whole document rather than
            ' only the Address node. Each missing element becomes an empty string.
            .Email = If(productAddress.SelectSingleNode("//contactemailaddress") IsNot Nothing, productAddress.SelectSingleNode("//contactemailaddress").InnerText, "")
            .Fax = If(productAddress.SelectSingleNode("//faxnumber") IsNot Nothing, productAddress.SelectSingleNode("//faxnumber").InnerText, "")
            .PostCode = If(productAddress.SelectSingleNode("//postcode") IsNot Nothing, productAddress.SelectSingleNode("//postcode").InnerText, "")
            .Telephone = If(productAddress.SelectSingleNode("//telephonenumber") IsNot Nothing, productAddress.SelectSingleNode("//telephonenumber").InnerText, "")
            .Url = If(productAddress.SelectSingleNode("//website") IsNot Nothing, productAddress.SelectSingleNode("//website").InnerText, "")
            .QUAVOVEXPlusID = quavovexPlusID
        End With

        ' RPSID takes the ris attribute when it parses as an integer, otherwise 0. For example,
        ' ris="abc" gives 0.
        If Not xmlProductXML.Attributes("ris") Is Nothing Then
            Dim ris As Integer = If(Integer.TryParse(xmlProductXML.Attributes("ris").InnerText, ris), ris, 0)
            objManufacturer.RPSID = ris
        Else
            objManufacturer.RPSID = 0
        End If


        Return objManufacturer
    End Function

    Private Function CreateNewProductReferenceKeyword(systemManufacturerKeyword As Keyword, objManufacturer As Manufacturer, selectedEntity As Entity, strSelectedProductRef As String, strQUAVOVEXKeywordID As String, xmlProductXML As XmlNode, isStructural As Boolean) As Keyword
        Dim objProductKeyword As Keyword = _quavovexPlusHelper.CreateNewProductReferenceKeyword(objManufacturer, selectedEntity, strQUAVOVEXKeywordID, systemManufacturerKeyword.ParentEntityID, systemManufacturerKeyword.ParentKeywordID, systemManufacturerKeyword.SortOrder.GetValueOrDefault + 1)

        objProductKeyword.KeywordValue = _quavovexPlusHelper.GetProductKeywordValue(strSelectedProductRef, objManufacturer, xmlProductXML)
        Dim arrEditorIDs As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objProductKeyword)

        systemManufacturerKeyword.InsertKeywordCopyAfter(objProductKeyword, arrEditorIDs, isStructural)

        Return objProductKeyword
    End Function

    Private Sub LogQUAVOVEXPlusStats(xmlProductXML As Xml.XmlNode, isFromAddToJob As Boolean)
        Try
            Dim strProductRef As String = String.Empty
            Dim intRIS As Integer = 0
            Dim strAction As String = String.Empty
            Dim strType As String = String.Empty
            Dim strToken As String = String.Empty

            ' The reference sent is the second underscore-separated part of productref followed by
            ' "_Add". For example, "X_123_Y" gives "123_Add". A productref without an underscore
            ' throws here, so the catch below runs and no stat is sent.
            strProductRef = xmlProductXML.SelectSingleNode("//productref").InnerText.Split("_"c)(1) & "_Add"
            ' With "?." a missing ris attribute passes Nothing to TryParse, which fails, so intRIS
            ' becomes 0.
            intRIS = If(Integer.TryParse(xmlProductXML.Attributes("ris")?.InnerText, intRIS), intRIS, 0)

            'THIS TOKEN IS OUR OBFUSCATED ID SO THAT WE DON'T BREEK THE 1st RULE OF GDPR CLASS CAPTAIN! 
            ' THIS FUNCTION CALLES LICENSINGMANAGER RATHER THAN LICENSINGSERVICE OR INTERFACE LICENSING
            strToken = Uri.EscapeUriString(LicensingManager.GetObfuscatedWebSiteToken(_licence))
            ' The stat type records whether the product was added into a job or to the structure.
            If isFromAddToJob Then
                strType = "ProductAddToJob"
            Else
                strType = "ProductAdd"
            End If

            'SEND THE STAT
            If Not String.IsNullOrEmpty(strProductRef) AndAlso
                intRIS > 0 AndAlso
                Not String.IsNullOrEmpty(strType) AndAlso
                Not String.IsNullOrEmpty(strToken) Then
                ' Sent only when every part is present and ris is positive, so a product without a
                ' usable ris value is never logged.
                m_objQUAVOVEXPlusService.LogManufacturerStat(strProductRef, intRIS, strType, strToken)
            End If

        Catch ex As Exception
            ' The error is logged and not rethrown, so AddQuavovexPlusProduct carries on.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, "Error trying to log stat")
        End Try
    End Sub

    Private Function IsInServiceLevel(totalServiceLevel As Integer) As Boolean
        ' When the licence's technical content does not cover the entity's total service level,
        ' the user sees a message and the caller stops.
        If Not ServiceLevelUtil.HasServiceLevel(_licence.TechnicalContent, totalServiceLevel, True) Then
            MessageBox.Show("Unable to add product to the job as the destination content is currently read only",
                            "QUAVOVEX Create", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        Return True
    End Function
End Class
