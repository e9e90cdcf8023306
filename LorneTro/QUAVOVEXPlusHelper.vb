' Supplies the IDs, names and XML values for manufacturer and product reference keywords and
' applies them to keywords of the given specification. Each value is a Txt document wrapping a Man
' element whose type attribute marks a product, a QUAVOVEX Plus manufacturer or a custom one, and
' the substring checks on <Man and type="3" rely on that form. Manufacturer Guids are derived from
' QUAVOVEX Plus IDs, so repeated derivations from one ID agree.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml
Imports DorvaBex
Imports QuataLix

Public Class QUAVOVEXPlusHelper

    Private m_objSpecification As Specification
    Private m_strUserID As String

    Public Sub New(objSpecification As Specification, strUserID As String)
        m_objSpecification = objSpecification
        m_strUserID = strUserID
    End Sub

    ''' <summary>
    ''' Returns Object, so callers convert with CStr. For an entity with notation N that is not
    ''' SYSTEM, the ID is N_1191.
    ''' </summary>
    Public Function GetQUAVOVEXKeywordId(objSelectedEntity As Entity)
        Return $"{objSelectedEntity.Notation}_{GetProductReferenceKeywordId(objSelectedEntity)}"
    End Function

    Public Function GetProductReferenceKeywordId(objSelectedEntity As Entity) As String
        If objSelectedEntity.Type = Entity.enumEntityType.SYSTEM Then
            Return "16692"
        Else
            Return "1191"
        End If
    End Function

    Public Function GetProductReferenceKeywordName(objSelectedEntity As Entity) As String
        If objSelectedEntity.Type = Entity.enumEntityType.SYSTEM Then
            Return "System reference"
        Else
            Return "Product reference"
        End If
    End Function

    ''' <summary>
    ''' Builds the keyword without adding or saving it, so the caller must insert it. GuidanceID and
    ''' QUAVOVEXKeywordID both get the given ID, which is what product reference lookups match on.
    ''' </summary>
    Public Function CreateNewProductReferenceKeyword(objManufacturer As Manufacturer,
                                                     selectedEntity As Entity,
                                                     strQUAVOVEXKeywordID As String,
                                                     parentEntityId As Guid?,
                                                     parentKeywordId As Guid?,
                                                     sortOrder As Integer) As Keyword
        Dim objKeyword As Keyword = Keyword.CreateKeyword(m_objSpecification)
        Dim strKeywordName = GetProductReferenceKeywordName(selectedEntity)
        Dim strAuthEnvID As String = GetProductReferenceKeywordId(selectedEntity)

        With objKeyword
            .GuidanceID = strQUAVOVEXKeywordID
            .HasSVals = True
            .KeywordName = strKeywordName ' product reference or system reference
            .KeywordType = Keyword.KeywordTypes.QUAVOVEXPlusManufacturerSystemReference
            .AuthEnvID = strAuthEnvID
            .LastModifiedDate = Date.Now
            .LastModifiedUserID = m_strUserID
            .QUAVOVEXKeywordID = strQUAVOVEXKeywordID
            .SortOrder = sortOrder
            .ParentEntityID = parentEntityId
            .ParentKeywordID = parentKeywordId
        End With

        Return objKeyword
    End Function

    Public Function GetProductKeywordValue(strSelectedProductRef As String, objManufacturer As Manufacturer, xmlProductXml As XmlNode)
        ' The node must carry a productID attribute; its text becomes the Man element's
        ' quavovexPlusID, under type 2.
        Dim strQUAVOVEXPlusProductID As String = xmlProductXml.Attributes("productID").InnerText
        Return GetKeywordValue(strSelectedProductRef, "2", objManufacturer, strQUAVOVEXPlusProductID)
    End Function

    Public Function GetManufacturerKeywordValue(objManufacturer As Manufacturer, isQUAVOVEXPlus As Boolean)
        Dim strQUAVOVEXPlusID As String = objManufacturer.QUAVOVEXPlusID
        ' Type 1 marks a QUAVOVEX Plus manufacturer and type 3 any other, which is what
        ' IsCustomManufacturer detects.
        Dim strType = If(isQUAVOVEXPlus, "1", "3")
        Return GetKeywordValue(objManufacturer.ManufacturerName, strType, objManufacturer, strQUAVOVEXPlusID)
    End Function

    Public Function IsCustomManufacturer(keyword As Keyword) As Boolean
        ' A plain substring test that relies on the exact attribute form GetKeywordValue writes.
        Return keyword.KeywordValue IsNot Nothing AndAlso keyword.KeywordValue.Contains("type=""3""")
    End Function

    Private Function GetKeywordValue(strItemRef As String, strType As String, objManufacturer As Manufacturer, strQUAVOVEXPlusID As String)
        ' For manufacturer Guid G, type "2", ID "P9" and name "A&B", the result is <Txt><Man
        ' id="G" type="2" quavovexPlusID="P9"><Txt>A&amp;B</Txt></Man></Txt>.
        Dim strKeywordValue As String = "<Txt><Man id=""{0}"" type=""{1}"" quavovexPlusID=""{2}""><Txt>{3}</Txt></Man></Txt>"
        If objManufacturer IsNot Nothing Then
            ' Only the item text is escaped, with ampersands first so the entities added for < and
            ' > are not escaped again; the IDs go in as they are. A null manufacturer yields an
            ' empty value.
            Return String.Format(strKeywordValue, objManufacturer.ManufacturerID, strType, strQUAVOVEXPlusID,
                                 strItemRef.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;"))
        Else
            Return String.Empty
        End If
    End Function

    Public Sub UpdateSystemManufacturerKeyword(systemManufacturerKeyword As Keyword, objManufacturer As Manufacturer, Optional isStructural As Boolean = False, Optional isQUAVOVEXPlus As Boolean = True)
        Dim affectedEditorIDs = EditorIdHelper.GetEditorIdsForUpdate(systemManufacturerKeyword)
        Dim saveListItemType As SaveListItemType = If(isStructural, SaveListItemType.AddDeleteSpecElements, SaveListItemType.AddUpdateContentElements)
        systemManufacturerKeyword.KeywordValue = GetManufacturerKeywordValue(objManufacturer, isQUAVOVEXPlus)

        If systemManufacturerKeyword.GetManufacturers().Count > 0 Then
            ' Walks from the last index down so each removal leaves the indices still to visit
            ' unchanged, re-reading the list on each pass.
            For i As Integer = systemManufacturerKeyword.GetManufacturers().Count - 1 To 0 Step -1
                Dim manu = systemManufacturerKeyword.GetManufacturers()(i)
                manu.Remove(affectedEditorIDs, isStructural, True, False)
            Next
        End If

        ' The new manufacturer is attached after the removals, and one Update then saves as a
        ' structural or a content change depending on isStructural.
        systemManufacturerKeyword.AddManufacturer(objManufacturer, affectedEditorIDs)

        systemManufacturerKeyword.Update(affectedEditorIDs, saveListItemType)
    End Sub

    ''' <summary>
    ''' MD5 yields 16 bytes, the length the Guid constructor needs, so one ID string under one
    ''' default encoding always maps to one Guid.
    ''' </summary>
    Public Function GenerateGuidFromQUAVOVEXPlusId(QUAVOVEXPlusId As String)
        Dim md5Hasher = MD5.Create()
        Dim bytes = md5Hasher.ComputeHash(Encoding.Default.GetBytes(QUAVOVEXPlusId))
        Return New Guid(bytes)
    End Function

    Public Sub UpdateCurrentProductReferenceKeyword(prodRefKeyword As Keyword, strSelectedProductRef As String, objManufacturer As Manufacturer, xmlProductXML As XmlNode,Optional saveListType As SaveListItemType = SaveListItemType.AddUpdateContentElements)
        Dim affectedEditorIDs = EditorIdHelper.GetEditorIdsForUpdate(prodRefKeyword)

        ' An excluded keyword is made Active again before the new product value is written and
        ' saved.
        If prodRefKeyword.IsExcluded Then
            prodRefKeyword.KeywordStatus = Keyword.KeywordStatuses.Active
        End If
        prodRefKeyword.KeywordValue = GetProductKeywordValue(strSelectedProductRef, objManufacturer, xmlProductXML)
        prodRefKeyword.Update(affectedEditorIDs,saveListType)
    End Sub
End Class
