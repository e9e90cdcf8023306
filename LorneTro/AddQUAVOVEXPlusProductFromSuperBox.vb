' Applies a choice made in the SuperBox to the clause that owns the selected keyword. A chosen
' manufacturer replaces the clause's system manufacturer. A chosen product is written into the
' clause's product reference keyword, and its items are then added to the specification.
' HandleQUAVOVEXPlusChoices drives both steps: QUAVOVEXPlusHelper builds and writes keyword
' values, the specification supplies manufacturer lookups, and AddQUAVOVEXProductItemsToClause
' adds the items. Both steps locate the product reference keyword by the same ID, built from the
' clause entity, and all changes wait for the single Commit at the end of the handler.
Imports System.Xml
Imports QUAVOVEXLogging
Imports ElteNex
Imports DorvaBex
Imports QuataLix
Imports NorleZo
Imports LorneTro.QUAVOVEXPlus.ManufacturerService

Public Class AddQUAVOVEXPlusProductFromSuperBox

    Private m_objSpecification As Specification
    ''' <summary>
    ''' Used only to obtain the website token sent with usage stats.
    ''' </summary>
    Private m_objLicenceInfo As LicenceInfo
    Private m_addQUAVOVEXProductItemsToClause As AddQUAVOVEXProductItemsToClause
    ''' <summary>
    ''' Used only to send the manufacturer and product usage stats.
    ''' </summary>
    Private m_objQUAVOVEXPlusService As QUAVOVEXPlusService.NextGenQUAVOVEXPlusService
    Private m_strUserID As String
    Private m_QUAVOVEXPlusHelper As QUAVOVEXPlusHelper

    Public Sub New(objSpecification As Specification, objLicenceInfo As LicenceInfo,
                   objQUAVOVEXPlusService As QUAVOVEXPlusService.NextGenQUAVOVEXPlusService, strUserID As String,
                   addQUAVOVEXProductItemsToClause As AddQUAVOVEXProductItemsToClause, quavovexPlusHelper As QUAVOVEXPlusHelper)
        m_objSpecification = objSpecification
        m_objLicenceInfo = objLicenceInfo
        m_objQUAVOVEXPlusService = objQUAVOVEXPlusService
        m_strUserID = strUserID
        m_addQUAVOVEXProductItemsToClause = addQUAVOVEXProductItemsToClause
        m_QUAVOVEXPlusHelper = quavovexPlusHelper
    End Sub

    ''' <summary>
    ''' The manufacturer step runs when the result carries a manufacturer, and the product step runs
    ''' when it carries a product reference; either, both or neither may run. Commit is reached only
    ''' if no confirmation prompt is declined.
    ''' </summary>
    Public Sub HandleQUAVOVEXPlusChoices(ByVal objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs, ByVal objListener As frmCacheProgress)
        Dim objSelectedKeyword = objSuperBoxResults.Keyword

        ' The ID is the entity's notation, an underscore and a type-dependent number from the
        ' helper; for a SYSTEM entity with notation N it is N_16692.
        Dim strQUAVOVEXKeywordID = CStr(m_QUAVOVEXPlusHelper.GetQUAVOVEXKeywordId(objSelectedKeyword.ParentEntity))
        ' Nothing when the clause has no product reference keyword yet.
        Dim prodRefKeyword = GetProductReferenceKeyword(objSelectedKeyword, strQUAVOVEXKeywordID)
        Dim affectedEditorIDs = EditorIdHelper.GetEditorIdsForUpdate(objSelectedKeyword)

        If objSuperBoxResults.QUAVOVEXPlusManufacturer IsNot Nothing Then
            Dim manufacturer = GetManufacturer(objSuperBoxResults)
            Dim systemManufacturer = objSelectedKeyword.ParentEntity.GetSystemManufacturerKeyword()

            ' A missing keyword is built with a sort order one past the selected keyword's (a null
            ' sort order gives 1), then passed to the system manufacturer keyword's
            ' InsertKeywordCopyAfter.
            If prodRefKeyword Is Nothing Then
                prodRefKeyword = m_QUAVOVEXPlusHelper.CreateNewProductReferenceKeyword(manufacturer, objSuperBoxResults.Keyword.ParentEntity, strQUAVOVEXKeywordID, objSuperBoxResults.Keyword.ParentEntityID, objSuperBoxResults.Keyword.ParentKeywordID, objSuperBoxResults.Keyword.SortOrder.GetValueOrDefault + 1)
                systemManufacturer.InsertKeywordCopyAfter(prodRefKeyword, affectedEditorIDs)
            Else

                ' GetKeywordValue writes values containing <Man, so such a value means a product
                ' or manufacturer is already recorded; an empty value or the <Txt /> from
                ' ClearKeywordValue means unset.
                Dim productAlreadySet As Boolean = Not String.IsNullOrEmpty(prodRefKeyword.KeywordValue) AndAlso prodRefKeyword.KeywordValue.Contains("<Man")
                If productAlreadySet Then
                    Dim result = MessageBox.Show("Changing manufacturer will delete clause items related to the currently defined product." & vbNewLine & vbNewLine & "Do you wish to continue?", Application.ProductName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    ' No and Cancel both leave before the system manufacturer keyword changes and
                    ' before Commit.
                    If result <> DialogResult.Yes Then
                        Return
                    End If

                    ' After clearing, the <Man check in the product step sees no product, so
                    ' choosing a product with the new manufacturer does not raise a second prompt.
                    ClearKeywordValue(prodRefKeyword)
                End If
            End If

            ' Replaces the manufacturers held by the system manufacturer keyword with this one and
            ' saves it as a content update.
            m_QUAVOVEXPlusHelper.UpdateSystemManufacturerKeyword(systemManufacturer, manufacturer)
            LogManufacturerStat(manufacturer)
        End If

        If objSuperBoxResults.QUAVOVEXPlusProductReference IsNot Nothing Then
            ' Declining returns without Commit, although a manufacturer step above has already
            ' applied its updates.
            If prodRefKeyword.KeywordValue IsNot Nothing AndAlso prodRefKeyword.KeywordValue.Contains("<Man") Then
                Dim result = MessageBox.Show("A product already exists. Adding another will remove all existing values for the clause." & vbNewLine & vbNewLine & "Do you wish to continue?", Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If result <> DialogResult.Yes Then
                    Return
                End If
            End If

            objSuperBoxResults.QUAVOVEXPlusProductReference.ParentSpec = m_objSpecification
            Dim objManufacturerElement As XElement
            Dim strSelectedManufacturerRef As String = String.Empty
            Dim strSelectedProductRef As String = String.Empty
            Dim strManufacturerID As String = String.Empty

            ' Only the first Man element is read; its quavovexPlusID attribute, its id attribute
            ' (a Guid string) and the text of its first child node supply the manufacturer
            ' reference, manufacturer ID and product reference.
            objManufacturerElement = objSuperBoxResults.QUAVOVEXPageXML.Descendants("Man").FirstOrDefault
            If objManufacturerElement IsNot Nothing Then
                strSelectedManufacturerRef = objManufacturerElement.@quavovexPlusID
                strManufacturerID = objManufacturerElement.@id
                strSelectedProductRef = CType(objManufacturerElement.FirstNode, XElement).Value
            End If

            Dim objManufacturer As Manufacturer = m_objSpecification.GetManufacturerByID(New Guid(strManufacturerID), True)
            ' The lookup primes the cache afresh from the file for items not in the save list, so
            ' the item is taken again from the cache.
            prodRefKeyword = GetProductReferenceKeyword(objSelectedKeyword, strQUAVOVEXKeywordID)

            ' The product XML is converted because the helper reads its productID attribute
            ' through the XmlNode API.
            m_QUAVOVEXPlusHelper.UpdateCurrentProductReferenceKeyword(prodRefKeyword, strSelectedProductRef, objManufacturer, GetXmlNode(objSuperBoxResults.QUAVOVEXPlusProductReferenceXML))

            ' Stat logging catches its own exceptions, so a failure there does not stop the items
            ' being added.
            LogManufacturerProductStat(strSelectedManufacturerRef, objManufacturerElement)

            Dim objSelectedEntity = objSelectedKeyword.ParentEntity
            ' The entity stores the manufacturer ID from the Man element's id attribute, the same
            ' Guid looked up above.
            objSelectedEntity.QUAVOVEXPlusID = strManufacturerID
            objSelectedEntity.Update(affectedEditorIDs)

            ' Items are added last, once the product reference keyword and the entity hold the new
            ' product.
            m_addQUAVOVEXProductItemsToClause.AddQUAVOVEXProductToSpec(prodRefKeyword, objSuperBoxResults.QUAVOVEXPlusProductReferenceXML.ToString(), strSelectedManufacturerRef, objSuperBoxResults.ClauseOverride, objListener, True)
        End If

        ' One Commit persists the changes from both steps; the early returns above skip it.
        m_objSpecification.CacheAccessor.Commit()
    End Sub

    ''' <summary>
    ''' The empty Txt value reads as no product to the &lt;Man checks, and it is saved as a content
    ''' update.
    ''' </summary>
    Public Sub ClearKeywordValue(keyword As Keyword)
        keyword.KeywordValue = "<Txt />"
        keyword.Update(EditorIdHelper.GetEditorIdsForUpdate(keyword), SaveListItemType.AddUpdateContentElements)
    End Sub

    ''' <summary>
    ''' Searches only the parent entity's first-level keywords and returns the first match on
    ''' QUAVOVEXKeywordID, or Nothing when none matches.
    ''' </summary>
    Public Function GetProductReferenceKeyword(selectedKeyword As Keyword, strQUAVOVEXKeywordID As String) As Keyword
        Dim childKeywords = selectedKeyword.ParentEntity.GetFirstLevelKeywords()
        Return childKeywords.FirstOrDefault(Function(x) x.QUAVOVEXKeywordID = strQUAVOVEXKeywordID)
    End Function

    ''' <summary>
    ''' Prefers a manufacturer already in the specification with the same QUAVOVEX Plus ID.
    ''' Otherwise the result's own Manufacturer object is given a Guid derived from that ID,
    ''' attached to the specification and added, so a later choice of the same manufacturer is found
    ''' by the lookup instead.
    ''' </summary>
    Public Function GetManufacturer(objSuperBoxResults As QUAVOVEXSuperBoxResultEventArgs) As Manufacturer
        Dim objManufacturer = m_objSpecification.GetManufacturerByQUAVOVEXPlusID(objSuperBoxResults.QUAVOVEXPlusManufacturer.QUAVOVEXPlusID)

        If objManufacturer Is Nothing Then
            objManufacturer = objSuperBoxResults.QUAVOVEXPlusManufacturer
            objManufacturer.ManufacturerID = m_QUAVOVEXPlusHelper.GenerateGuidFromQUAVOVEXPlusId(objSuperBoxResults.QUAVOVEXPlusManufacturer.QUAVOVEXPlusID)
            objManufacturer.ParentSpec = m_objSpecification
            objManufacturer.Add(False, EditorIdHelper.GetEditorIdsForUpdate(objSuperBoxResults.Keyword), SaveListItemType.AddUpdateContentElements)
        End If
        Return objManufacturer

    End Function

    ''' <summary>
    ''' The ID is never empty and the age label is constant, so the send depends only on an RPSID
    ''' above 0 and a non-empty token. Any exception is logged as a warning instead of propagating.
    ''' </summary>
    Sub LogManufacturerStat(objManufacturer As Manufacturer)
        Try
            Dim strID As String = String.Empty
            Dim intRPSID As Integer = 0
            Dim strAge As String = String.Empty
            Dim strObfuscatedWebSiteToken As String = String.Empty
            strID = $"{objManufacturer.QUAVOVEXPlusID}_ManuAdd"
            ' A null RPSID becomes 0, which blocks the send.
            intRPSID = If(objManufacturer.RPSID, 0)
            strAge = "ManAddDDL"
            strObfuscatedWebSiteToken = Uri.EscapeUriString(LicensingManager.GetObfuscatedWebSiteToken(m_objLicenceInfo))
            If Not String.IsNullOrEmpty(strID) AndAlso intRPSID > 0 AndAlso Not String.IsNullOrEmpty(strAge) AndAlso
               Not String.IsNullOrEmpty(strObfuscatedWebSiteToken) Then
                m_objQUAVOVEXPlusService.LogManufacturerStat(strID, intRPSID, strAge, strObfuscatedWebSiteToken)
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, "Error trying to log stat")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same guards and error handling as LogManufacturerStat, but derives the ID from the
    ''' product file name.
    ''' </summary>
    Sub LogManufacturerProductStat(strProductName As String, objChosenProduct As XElement)
        Try
            Dim strID As String = String.Empty
            Dim intRPSID As Integer = 0
            Dim strAge As String = String.Empty
            Dim strObfuscatedWebSiteToken As String = String.Empty
            ' strProductName is the Man element's quavovexPlusID. For example, "acme-widget.xml"
            ' with manufacturer ID "ACME" becomes "widget".
            strID = strProductName.Replace(".xml", "")
            ' The manufacturer comes from the Man element's id attribute, so the prefix stripped
            ' below is that manufacturer's own ID.
            Dim objManufacturer = m_objSpecification.GetManufacturerByID(New Guid(objChosenProduct.@id), True)
            ' Both strings are lowercased before the prefix is removed, so that match ignores
            ' case, while the .xml removal above does not.
            strID = strID.ToLower.Replace($"{objManufacturer.QUAVOVEXPlusID.ToLower}-", "")
            intRPSID = If(objManufacturer.RPSID, 0)
            strAge = "ProductAddDDL"
            strObfuscatedWebSiteToken = Uri.EscapeUriString(LicensingManager.GetObfuscatedWebSiteToken(m_objLicenceInfo))
            If Not String.IsNullOrEmpty(strID) AndAlso intRPSID > 0 AndAlso Not String.IsNullOrEmpty(strAge) AndAlso
               Not String.IsNullOrEmpty(strObfuscatedWebSiteToken) Then
                m_objQUAVOVEXPlusService.LogManufacturerStat(strID, intRPSID, strAge, strObfuscatedWebSiteToken)
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, "Error trying to log stat")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the element into a new XmlDocument and returns the document's first child, the element
    ''' itself as a node of that document.
    ''' </summary>
    Public Function GetXmlNode(element As XElement) As XmlNode
        Using reader = element.CreateReader
            Dim doc As New XmlDocument()
            doc.Load(reader)
            Return doc.FirstChild
        End Using
    End Function

End Class
