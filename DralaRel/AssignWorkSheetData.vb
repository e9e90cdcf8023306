' Turns spec entities, keywords and manufacturers into worksheet store records for system, type,
' attribute and contact sheets. Each record is stamped with the creator, the given timestamp and
' fixed external-system fields. The constructor stores the spec, the creator and the Uniclass
' mappings, and sets one export-code flag from the dialogue selection. GetCategoryString reads
' those flags for every system, type and attribute row, so they must be set before any Get call.
' Keyword values arrive as XML text: breaks become newlines, Txt element text is joined and
' trimmed, and for attribute values Tpe elements are dropped first.
Imports System.Xml.Linq
Imports ElteNex
Imports DorvaBex

Public Class AssignWorkSheetData
    Dim _createdBy As String = String.Empty

    Protected _spec As Specification
    Private _uniClassCodeMappings As List(Of Uniclass2015MappedItem)
    ''' <summary>
    ''' Export-code choice flags read by GetCategoryString. When none is set, the Uniclass branch
    ''' still looks up a mapping but returns an empty category.
    ''' </summary>
    Dim _bothSelected, _quavovexCodesSelected, _uniClassSelected As Boolean
    Public Sub New(createdBy As String, spec As Specification, dialogueSelection As String, uniClassCodeMappings As List(Of Uniclass2015MappedItem))
        ' Validation runs before any field is assigned. Only Nothing throws; an empty createdBy or
        ' dialogueSelection passes.
        CheckForNullArguements(createdBy, spec, dialogueSelection, uniClassCodeMappings)
        _spec = spec
        _createdBy = createdBy
        _uniClassCodeMappings = uniClassCodeMappings

        _bothSelected = False
        _quavovexCodesSelected = False
        _uniClassSelected = False
        ' A selection string matching none of the three cases sets no flag.
        DetermineExportCodeType(dialogueSelection)
    End Sub

    Private Sub CheckForNullArguements(createdBy As String,
                                      spec As Specification,
                                      dialogueSelection As String,
                                      uniClassCodeMappings As List(Of Uniclass2015MappedItem))
        If spec Is Nothing Then
            Throw New ArgumentNullException("spec")
        End If
        If uniClassCodeMappings Is Nothing Then
            Throw New ArgumentNullException("uniClassCodeMappings")
        End If
        If createdBy Is Nothing Then
            Throw New ArgumentNullException("createdBy")
        End If
        If dialogueSelection Is Nothing Then
            Throw New ArgumentNullException("dialogueSelection")
        End If
    End Sub

    Public Function GetSystemWorksheetInformation(informationFromCode As Entity, timeStamp As String) As SystemWorksheetStore
        ' Category and ComponentName are computed while the object is built, so a missing Uniclass
        ' mapping for this entity throws here before anything is returned.
        Dim sheetInformation As New SystemWorksheetStore With {
            .Name = informationFromCode.ClauseTitleFull,
            .CreatedBy = _createdBy,
            .CreatedOn = timeStamp,
            .Category = GetCategoryString(informationFromCode),
            .ComponentName = GetSystemComponentName(informationFromCode),
            .ExtSystem = "JalriVik",
            .ExtObject = "QUAVOVEXSystemClause",
            .ExtIdentifier = informationFromCode.EntityID.ToString()
        }
        ' Only the first keyword named exactly Description is used. If none matches, Description
        ' keeps the store's default.
        For Each keyword As Keyword In informationFromCode.GetAllKeywords()
            If keyword.KeywordName = "Description" Then
                sheetInformation.Description = keyword.KeywordValueInnerText
                Exit For
            End If
        Next
        Return sheetInformation
    End Function

    Public Function GetContactWorksheetInformation(manufacturer As Manufacturer, timeStamp As String) As ContactWorksheetStore
        Return New ContactWorksheetStore With {
            .Email = manufacturer.Email,
            .CreatedBy = _createdBy,
            .CreatedOn = timeStamp,
            .Category = "PM_10_60_55 : Manufacturer",
            .Company = manufacturer.ManufacturerName,
            .Phone = manufacturer.Telephone,
            .ExtSystem = "JalriVik",
            .ExtObject = "QUAVOVEXManufacturer",
            .ExtIdentifier = manufacturer.ManufacturerID.ToString(),
            .Street = manufacturer.AddressLine01,
            .PostalBox = String.Empty,
            .Town = manufacturer.AddressLine02,
            .StateRegion = manufacturer.AddressLine03,
            .PostalCode = manufacturer.PostCode,
            .Country = manufacturer.AddressLine04
        }
    End Function

    Public Function GetTypeWorksheetInformation(informationFromCode As Entity, timeStamp As String) As TypeWorksheetStore
        Dim typeWorksheetInformation As New TypeWorksheetStore()
        Dim targetManufacturer As New List(Of Manufacturer)()
        Dim systemManufacturerKeyword As Keyword = informationFromCode.GetSystemManufacturerKeyword()

        ' Manufacturer and ModelNumber are filled only when the entity has a system manufacturer
        ' keyword with a value. Otherwise only the common fields below are set.
        If systemManufacturerKeyword IsNot Nothing AndAlso systemManufacturerKeyword.KeywordValue IsNot Nothing Then
            Dim manufacturerKeyword As IEnumerable(Of Keyword) = informationFromCode.GetAllKeywords(). _
                Where(Function(e) e.KeywordName = "Manufacturer" Or _
                e.KeywordName = "System manufacturer")
            ' The parked check looks at the first keyword named Manufacturer or System
            ' manufacturer. The name itself is read again from GetSystemManufacturerKeyword, not
            ' from that filtered keyword.
            If manufacturerKeyword.Any AndAlso manufacturerKeyword.First IsNot Nothing AndAlso manufacturerKeyword.First.IsParked = False Then
                SortManufacturerKeyword(typeWorksheetInformation, targetManufacturer, informationFromCode.GetSystemManufacturerKeyword())
            End If

            Dim modelReferenceKeyword As IEnumerable(Of Keyword) = informationFromCode.GetAllKeywords(). _
            Where(Function(e) e.KeywordName = "System reference" Or _
            e.KeywordName = "Product reference")
            ' Only the first System reference or Product reference keyword counts. If it is
            ' parked, no model number is set even when a later one is not.
            If modelReferenceKeyword.Any AndAlso modelReferenceKeyword.First IsNot Nothing AndAlso modelReferenceKeyword.First.IsParked = False Then
                typeWorksheetInformation.ModelNumber = modelReferenceKeyword(0).KeywordValueInnerText
            End If
        End If


        typeWorksheetInformation.Name = informationFromCode.ClauseTitleFull
        typeWorksheetInformation.CreatedBy = _createdBy
        typeWorksheetInformation.CreatedOn = timeStamp
        typeWorksheetInformation.Category = GetCategoryString(informationFromCode)
        ' Description repeats the clause title rather than reading a Description keyword as the
        ' system sheet does.
        typeWorksheetInformation.Description = typeWorksheetInformation.Name
        typeWorksheetInformation.ExtSystem = "JalriVik"
        ' Product entities are tagged as product clauses; every other entity type is tagged as a
        ' system clause.
        If informationFromCode.Type = Entity.enumEntityType.Product Then
            typeWorksheetInformation.ExtObject = "QUAVOVEXProductClause"
        Else
            typeWorksheetInformation.ExtObject = "QUAVOVEXSystemClause"
        End If
        typeWorksheetInformation.ExtIdentifier = informationFromCode.EntityID.ToString()

        Return typeWorksheetInformation
    End Function

    Private Sub SortManufacturerKeyword(typeWorkSheetInformation As TypeWorksheetStore, targetManufacturer As List(Of Manufacturer), Keyword As Keyword)
        Dim target As String
        ' Replacing the literal "<Brk />" with a newline before parsing keeps line breaks as text.
        ' Elements on an XDocument sees only the root, so text is taken only when the root element
        ' is Txt; any other root yields an empty name.
        Dim manufacturerKeywordValue As String = XDocument.Parse(Keyword.KeywordValue.Replace("<Brk />", Environment.NewLine)).
                Elements(XName.Get("Txt", "")).
                Select(Function(q) q.Value).
                Aggregate(String.Empty, Function(current, t) current & t)
        ' Only spaces are trimmed, not tabs or newlines. For example, "<Txt> Name Ltd </Txt>"
        ' gives "Name Ltd".
        target = manufacturerKeywordValue.TrimStart(" ").Trim(" ")
        ' Matching against ManufacturerName is exact and case-sensitive. When several
        ' manufacturers match, the first in GetManufacturers order is used.
        targetManufacturer = _spec.GetManufacturers(True).Where(Function(manufacturer) manufacturer.ManufacturerName = target).ToList

        ' The matched manufacturer's email is preferred. The plain name is the fallback both when
        ' nothing matches and when the match has no email.
        If targetManufacturer.Count > 0 Then
            If Not String.IsNullOrEmpty(targetManufacturer(0).Email) Then
                typeWorkSheetInformation.Manufacturer = targetManufacturer(0).Email
            Else
                typeWorkSheetInformation.Manufacturer = target
            End If
        Else
            typeWorkSheetInformation.Manufacturer = target
        End If
    End Sub

    Public Function GetAttributeWorksheetKeywordInformation(informationFromCode As Keyword,
                                                     timeStamp As String,
                                                     keywordbase As String,
                                                     ByRef arrowName As String,
                                                     category As String,
                                                     currentEntity As Entity,
                                                     parentEntity As Entity) As AttributeWorksheetStore
        Dim attributeWorksheetInformation As New AttributeWorksheetStore()
        ' In VB, Nothing = String.Empty is True, so a null arrowName also gives the bare keyword
        ' name. Otherwise, for example, arrowName "Frame" and keyword "Finish" give
        ' "Frame->Finish".
        If arrowName = String.Empty Then
            attributeWorksheetInformation.Name = informationFromCode.KeywordName
        Else
            attributeWorksheetInformation.Name = arrowName & "->" & informationFromCode.KeywordName
        End If

        ' For a system entity with a parent, the row name and category come from the parent, and
        ' the category argument is ignored.
        If currentEntity.Type = Entity.enumEntityType.System AndAlso parentEntity IsNot Nothing Then
            attributeWorksheetInformation.RowName = parentEntity.ClauseTitleFull
            attributeWorksheetInformation.Category = GetCategoryString(parentEntity)
        Else
            attributeWorksheetInformation.RowName = currentEntity.ClauseTitleFull
            attributeWorksheetInformation.Category = category

        End If
        attributeWorksheetInformation.CreatedBy = _createdBy
        attributeWorksheetInformation.CreatedOn = timeStamp
        attributeWorksheetInformation.SheetName = "Type"

        ' The value is filled after the row fields and before the Ext fields, and the returned
        ' store replaces the local one.
        attributeWorksheetInformation = GetKeywordValue(informationFromCode, attributeWorksheetInformation)

        attributeWorksheetInformation.ExtObject = "QUAVOVEXClauseItem"
        attributeWorksheetInformation.ExtIdentifier = informationFromCode.KeywordID.ToString()
        attributeWorksheetInformation.ExtSystem = "JalriVik"

        Return attributeWorksheetInformation
    End Function

    Private Shared Function GetKeywordValue(informationFromCode As Keyword,
                                            attributeWorksheetInformation As AttributeWorksheetStore) As AttributeWorksheetStore
        ' A null keyword value gives an empty string, so the BSI check below never sees Nothing.
        If informationFromCode.KeywordValue IsNot Nothing Then
            Dim keywordValue As XDocument = XDocument.Parse(informationFromCode.KeywordValue.Replace("<Brk />", Environment.NewLine))
            ' Tpe elements are removed anywhere in the tree before the Txt text is read, so their
            ' text never reaches the value.
            keywordValue.Descendants(XName.Get("Tpe", "")).Remove()
            attributeWorksheetInformation.Value = keywordValue.Elements(XName.Get("Txt", "")).
                Select(Function(q) q.Value).
                Aggregate(String.Empty, Function(current, t) current & t).TrimStart(" ").Trim(" ")
            ' Every semicolon gains a following space; for example, "a;b" becomes "a; b".
            attributeWorksheetInformation.Value = attributeWorksheetInformation.Value.Replace(";", "; ")
        Else
            attributeWorksheetInformation.Value = String.Empty
        End If
        ' Every occurrence of BSI is removed after trimming has already run, so "BSI EN 1" becomes
        ' " EN 1" with its leading space kept.
        If attributeWorksheetInformation.Value.Any AndAlso attributeWorksheetInformation.Value.Contains("BSI") Then
            attributeWorksheetInformation.Value = attributeWorksheetInformation.Value.Replace("BSI", String.Empty)
        End If

        Return attributeWorksheetInformation
    End Function

    Public Function GetCategoryString(informationFromCode As Entity) As String
        Dim category As String = String.Empty
        ' QUAVOVEX codes return before any mapping lookup, so no mapping entry is needed for that
        ' choice.
        If _quavovexCodesSelected = True Then
            category = String.Format("{0} : {1}", informationFromCode.CAWSNotation, informationFromCode.Title)
            Return category

        Else
            ' First throws InvalidOperationException when no mapping's Target equals the entity's
            ' Notation, which is compared here rather than CAWSNotation.
            Dim uniClassCodeMapping As Uniclass2015MappedItem = _uniClassCodeMappings.Where(Function(a) a.Target = informationFromCode.Notation).First
            Dim uniClassCodes As String = String.Empty
            Dim noMappingString As String = "  No mapping found for this clause in Uniclass 2015"
            ' Each context appends "Notation : Title ; ", and the Remove below cuts the final
            ' three characters. For example, two contexts give "A : X ; B : Y".
            For Each context In uniClassCodeMapping.Mappings
                uniClassCodes = uniClassCodes + String.Format("{0} : {1} ; ", context.Notation, context.Title)
            Next

            If Not String.IsNullOrEmpty(uniClassCodes) Then
                uniClassCodes = uniClassCodes.Remove(uniClassCodes.Length - 3)
            End If
            If _uniClassSelected = True Then
                If String.IsNullOrEmpty(uniClassCodes) Then
                    category = noMappingString
                Else
                    category = String.Format("{0}", uniClassCodes)
                End If
            ElseIf _bothSelected = True Then
                If String.IsNullOrEmpty(uniClassCodes) Then
                    category = String.Format("{0} : {1} ;{2}", informationFromCode.CAWSNotation, informationFromCode.Title, noMappingString)
                Else
                    category = String.Format("{0} : {1} ; {2}", informationFromCode.CAWSNotation, informationFromCode.Title, uniClassCodes)
                End If
            End If
            Return category
        End If

    End Function


    Private Function GetSystemComponentName(informationFromCode As Entity) As String
        Dim keywordEntities As List(Of Entity) = GetKeywordEntities(informationFromCode)
        ' VB And binds tighter than Or, so this keeps workshops of any notation plus products
        ' whose CAWSNotationShort is below 600. The ordering by CAWSNotation is applied first, so
        ' the names stay in notation order.
        Dim build As List(Of String) = keywordEntities.Where(Function(entity) entity.IsParked = False And entity.IsExcluded = False).
                      OrderBy(Function(a) a.CAWSNotation).ToList().
                      Where(Function(entity) entity.Type = Entity.enumEntityType.Workshop Or entity.Type = Entity.enumEntityType.Product And entity.CAWSNotationShort < 600).
                      Select(Function(entity) entity.ClauseTitleFull).ToList()
        Dim componentName As String = String.Empty
        ' Names are joined with " , " and the last separator is cut, giving for example "A , B".
        ' With no qualifying entities the result is an empty string.
        If build.Count > 0 Then
            For Each item In build
                componentName = componentName + String.Format("{0} , ", item)
            Next
            componentName = componentName.Remove(componentName.Length - 3)
        End If

        Return componentName
    End Function

    ''' <summary>
    ''' Flags are only set, never cleared, so a second call can leave two set. GetCategoryString
    ''' then tries QUAVOVEX, then Uniclass, then Both.
    ''' </summary>
    Public Sub DetermineExportCodeType(dialogueSelection As String)


        Select Case dialogueSelection

            Case "QUAVOVEXCodeSelected"
                _quavovexCodesSelected = True

            Case "UniClassSelected"
                _uniClassSelected = True

            Case "BothSelected"
                _bothSelected = True

        End Select

    End Sub

    Private Function GetKeywordEntities(informationFromCode As Entity) As List(Of Entity)
        ' Uses GetKeywords rather than GetAllKeywords. Parked or excluded keywords contribute no
        ' entities.
        Dim keywords() As Keyword = informationFromCode.GetKeywords()
        Dim entities As New List(Of Entity)
        For Each keyword As Keyword In keywords
            If keyword.IsParked = False And keyword.IsExcluded = False Then
                For Each linkedEntity As KeywordLinkInfo In keyword.ChildEntitiesForceGet()
                    ' Entities are not de-duplicated, so one linked from two keywords appears
                    ' twice in the component name.
                    entities.Add(linkedEntity.ChildEntity)
                Next
            End If
        Next
        Return entities
    End Function

End Class
