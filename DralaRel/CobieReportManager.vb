''' <summary>
''' Builds the values for an HTML export report and hands them, with the specification, to
''' GenerateHtmlReport.CreateReport. CreateReport takes the name, classification text and header
''' text from the stored form and counts the contact rows in the worksheet store. It then calls
''' GetExceptionDetails once for clauses and once for products. Each call gathers the
''' specification's entities for every distinct code, drops parked and excluded ones, and sorts the
''' rest into four mapping lists. The clause counts are then summed from those lists. All state
''' comes in through the constructor and is only read afterwards.
''' </summary>
Public Class CobieReportManager

    ''' <summary>
    ''' Source of the entities, looked up by code in GetExceptionDetails and by ID when finding
    ''' parent systems.
    ''' </summary>
    Dim _spec As DorvaBex.Specification
    Dim _createdBy As String
    ''' <summary>
    ''' May be Nothing, in which case every included entity is reported as OneToOne instead of being
    ''' matched against these lists.
    ''' </summary>
    Dim _exceptionDetails As MappingExceptionDetails
    ''' <summary>
    ''' May hold repeats; GetExceptionDetails applies Distinct before looking each code up.
    ''' </summary>
    Dim _quavovexCodesFromSpec As String()
    Dim _worksheets As WorksheetStore
    Dim _filePath As String
    ''' <summary>
    ''' Read only when the report is built, so the checked options at that moment decide the
    ''' classification and header text.
    ''' </summary>
    Dim _exportToCobieForm As ExportToCobieForm
    ''' <summary>
    ''' Matching against the mapping lists happens only when this is True and the exception details
    ''' are not Nothing.
    ''' </summary>
    Dim _usingUniclass As Boolean

    ''' <summary>
    ''' Only stores its arguments; nothing is checked or computed until CreateReport runs.
    ''' </summary>
    Public Sub New(ByVal spec As DorvaBex.Specification, ByVal createdBy As String, ByVal exceptionDetails As MappingExceptionDetails, ByVal workSheets As WorksheetStore, ByVal usingUniclass As Boolean, ByVal filePath As String, ByVal quavovexCodesFromSpec As String(), ByVal exportToCobieForm As ExportToCobieForm)
        _spec = spec
        _createdBy = createdBy
        _exceptionDetails = exceptionDetails
        _worksheets = workSheets
        _filePath = filePath
        _quavovexCodesFromSpec = quavovexCodesFromSpec
        _exportToCobieForm = exportToCobieForm
        _usingUniclass = usingUniclass
    End Sub

    ''' <summary>
    ''' The two exception lists must be filled in before the counts, because both count helpers read
    ''' them back from reportVariables. The result is whatever GenerateHtmlReport.CreateReport
    ''' returns.
    ''' </summary>
    Public Function CreateReport()
        Dim reportVariables As New HtmlReportVariables
        'Enter Name
        If String.IsNullOrEmpty(_createdBy) Then
            reportVariables.createdBy = "</br>"
        Else
            reportVariables.createdBy = _createdBy
        End If
        'Select Classification
        reportVariables.classification = GetClassificationStringForReport()

        'Text in Header
        reportVariables.reportHeaderText = GetReportHeaderText()

        reportVariables.fileLocation = _filePath
        ' Counts rows in the contact worksheet, so 1 contact gives "1 manufacturer" and 0 gives "0
        ' manufacturers".
        reportVariables.manufacturersClauseCount = GetManufacturerCount(_worksheets)

        ' True selects entities of type Clause (systems); False selects the remaining product
        ' types.
        reportVariables.systemExportExceptions = GetExceptionDetails(True)
        reportVariables.productExportExceptions = GetExceptionDetails(False)
        ' Issues are OneToMany, Unrecognised and ValidQUAVOVEX across systems and products, and
        ' only OneToOne counts as success. For example, 3 system and 4 product OneToOne items give
        ' "7 clauses".
        reportVariables.mappingIssuesCount = GetMappingIssuesCount(reportVariables)
        reportVariables.successfulExportCount = GetSuccessfulExportCount(reportVariables)
        Return GenerateHtmlReport.CreateReport(reportVariables, _spec)
    End Function

    Private Function GetSuccessfulExportCount(ByVal reportVariables As HtmlReportVariables) As String
        'Successful export count summary
        Dim count As Int16 = reportVariables.systemExportExceptions.OneToOne.Count + reportVariables.productExportExceptions.OneToOne.Count
        Return GetClauseCountString(count)
    End Function

    ''' <summary>
    ''' Only a count of exactly 1 is singular, so 0 gives "0 clauses" and 2 gives "2 clauses".
    ''' </summary>
    Private Function GetClauseCountString(ByVal count As Int16) As String
        Dim clauseCountString = ""
        If count = 1 Then
            clauseCountString = String.Format("{0} clause", count)
        Else
            clauseCountString = String.Format("{0} clauses", count)
        End If
        Return clauseCountString
    End Function

    Private Function GetMappingIssuesCount(ByVal reportVariables As HtmlReportVariables) As String
        ' Adds the three non-OneToOne lists from both the system and the product results. For
        ' example, 1 OneToMany plus 2 Unrecognised systems and 1 ValidQUAVOVEX product give "4
        ' clauses".
        Dim count As Int16 = reportVariables.systemExportExceptions.OneToMany.Count + reportVariables.systemExportExceptions.Unrecognised.Count + reportVariables.systemExportExceptions.ValidQUAVOVEX.Count +
                             reportVariables.productExportExceptions.OneToMany.Count + reportVariables.productExportExceptions.Unrecognised.Count + reportVariables.productExportExceptions.ValidQUAVOVEX.Count
        Return GetClauseCountString(count)
    End Function

    ''' <summary>
    ''' The parameter shadows the field of the same name, so the worksheet store passed in is the
    ''' one counted.
    ''' </summary>
    Private Function GetManufacturerCount(_worksheets As WorksheetStore) As String
        Dim manufacturerCountString = ""
        If _worksheets.ContactWorksheet.Count = 1 Then
            manufacturerCountString = String.Format("{0} manufacturer", _worksheets.ContactWorksheet.Count.ToString)
        Else
            manufacturerCountString = String.Format("{0} manufacturers", _worksheets.ContactWorksheet.Count.ToString)
        End If
        Return manufacturerCountString
    End Function


    ''' <summary>
    ''' With True, only Clause entities are kept. With False, every entity type except the nine
    ''' listed, Clause among them, is kept. The two calls therefore never share an entity.
    ''' </summary>
    Private Function GetExceptionDetails(ByVal systemOrProduct As Boolean) As MappingExceptionForReport
        Dim allEntities As New List(Of DorvaBex.Entity)
        For Each QuavovexCode In _quavovexCodesFromSpec.Distinct
            ' Each code goes through CodeEditer before it is used as a lookup key.
            Dim quavovexString = GenerateReportHelper.CodeEditer(QuavovexCode)
            Dim entitiesFromCaws As New List(Of DorvaBex.Entity)

            If systemOrProduct Then
                entitiesFromCaws = _spec.GetEntitiesByCawsNotation(quavovexString).Where(Function(a) a.Type = DorvaBex.Entity.enumEntityType.Clause).ToList
            Else
                entitiesFromCaws = _spec.GetEntitiesByCawsNotation(quavovexString).Where(Function(a) a.Type <> DorvaBex.Entity.enumEntityType.Drawing And
                                                                                             a.Type <> DorvaBex.Entity.enumEntityType.Part And
                                                                                             a.Type <> DorvaBex.Entity.enumEntityType.Reference And
                                                                                             a.Type <> DorvaBex.Entity.enumEntityType.UserDefined And
                                                                                             a.Type <> DorvaBex.Entity.enumEntityType.UserParagraph And
                                                                                             a.Type <> DorvaBex.Entity.enumEntityType.Location And
                                                                                             a.Type <> DorvaBex.Entity.enumEntityType.All And
                                                                                             a.Type <> DorvaBex.Entity.enumEntityType.Generated And
                                                                                             a.Type <> DorvaBex.Entity.enumEntityType.Clause).ToList
            End If

            ' Parked and excluded entities are removed from each code's batch before the batch
            ' joins the combined list.
            allEntities.AddRange(RemoveParkedAndExlcudedClauses(entitiesFromCaws))
        Next

        Return ReturnMappingExceptions(allEntities)
    End Function

    ''' <summary>
    ''' Keeps an entity only when it is neither parked nor excluded.
    ''' </summary>
    Private Function RemoveParkedAndExlcudedClauses(ByVal currentEntities As List(Of DorvaBex.Entity)) As List(Of DorvaBex.Entity)
        Return currentEntities.Where(Function(s) s.IsParked = False AndAlso s.IsExcluded = False).ToList
    End Function

    ''' <summary>
    ''' All four lists are created even for empty input, so the count helpers can read .Count
    ''' without a null check.
    ''' </summary>
    Private Function ReturnMappingExceptions(ByVal includedEntities As List(Of DorvaBex.Entity)) As MappingExceptionForReport
        Dim mappingExceptions As New MappingExceptionForReport
        mappingExceptions.OneToOne = New List(Of MappedItemForReport)
        mappingExceptions.OneToMany = New List(Of MappedItemForReport)
        mappingExceptions.ValidQUAVOVEX = New List(Of MappedItemForReport)
        mappingExceptions.Unrecognised = New List(Of MappedItemForReport)
        For Each entity In includedEntities
            ' When matching, an entity goes into each category whose list holds a target equal to
            ' its Notation. An entity found in no list is reported nowhere, and one found in
            ' several lists is reported in each.
            If _exceptionDetails IsNot Nothing AndAlso _usingUniclass Then
                GetExceptionsToReturn(mappingExceptions.OneToOne, _exceptionDetails.OneToOne, entity)
                GetExceptionsToReturn(mappingExceptions.OneToMany, _exceptionDetails.OneToMany, entity)
                GetExceptionsToReturn(mappingExceptions.ValidQUAVOVEX, _exceptionDetails.ValidQUAVOVEX, entity)
                GetExceptionsToReturn(mappingExceptions.Unrecognised, _exceptionDetails.Unrecognised, entity)
            Else
                ' Without matching, the code shown is the entity's CAWSNotation, whereas matched
                ' items take the mapping's Target.
                Dim mappedItem As New MappedItemForReport
                mappedItem.QUAVOVEXCode = entity.CAWSNotation
                mappedItem.Title = entity.ClauseTitleFull
                mappingExceptions.OneToOne.Add(mappedItem)
            End If
        Next
        Return mappingExceptions
    End Function

    ''' <summary>
    ''' Stops at the first mapping whose Target equals the entity's Notation, so later duplicates in
    ''' the same list are not added.
    ''' </summary>
    Private Sub GetExceptionsToReturn(ByRef exceptionsToReturn As List(Of MappedItemForReport), ByVal exceptionList As IEnumerable(Of Uniclass2015MappedItem), ByVal entity As DorvaBex.Entity)
        For Each Exception In exceptionList
            If Exception.Target = entity.Notation Then
                Dim exceptionsToAddToList As MappedItemForReport = GetMappedItemForReport(Exception, entity)

                exceptionsToReturn.Add(exceptionsToAddToList)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' SystemBelongsTo ends up Nothing for Clause entities. For other entities it is an empty
    ''' dictionary when there are no parent systems. Otherwise it maps each live parent system's
    ''' full title to its CAWSNotation.
    ''' </summary>
    Private Function GetMappedItemForReport(ByVal mappedItem As Uniclass2015MappedItem, ByVal entity As DorvaBex.Entity) As MappedItemForReport
        Dim mappedItemToReturnToReport As New MappedItemForReport
        mappedItemToReturnToReport.QUAVOVEXCode = mappedItem.Target
        mappedItemToReturnToReport.Title = entity.ClauseTitleFull
        mappedItemToReturnToReport.SystemBelongsTo = New Dictionary(Of String, String)
        If entity.Type <> DorvaBex.Entity.enumEntityType.Clause Then
            Dim systemEntitiesGuids As List(Of Guid) = entity.GetParentSystemIDs.ToList
            If systemEntitiesGuids.Count <> 0 Then
                ' Parent systems that are parked or excluded are left out, just as for the
                ' entities themselves.
                Dim systemEntities = _spec.GetEntitiesByEntityIDs(systemEntitiesGuids).Where(Function(a) a.IsParked = False And a.IsExcluded = False).ToList
                For Each systemEntity In systemEntities
                    ' The full title is the key, so of two parent systems with the same title
                    ' only the last is kept.
                    mappedItemToReturnToReport.SystemBelongsTo(systemEntity.ClauseTitleFull) = systemEntity.CAWSNotation
                Next
                ' Rebuilt sorted by notation, then by title. For example, {"Walls": "F10",
                ' "Doors": "B20"} becomes Doors then Walls.
                mappedItemToReturnToReport.SystemBelongsTo = mappedItemToReturnToReport.SystemBelongsTo.OrderBy(Function(value) value.Value).ThenBy(Function(key) key.Key).ToDictionary(Function(key) key.Key, Function(value) value.Value)
            End If
        Else
            ' Nothing, rather than an empty dictionary, marks that the item is itself a system
            ' clause.
            mappedItemToReturnToReport.SystemBelongsTo = Nothing
        End If
        Return mappedItemToReturnToReport
    End Function

    Private Function GetClassificationStringForReport() As String
        Dim classification As String = ""
        ' Both is tested first, so it wins if several options read as checked. With none checked,
        ' the result is an empty string.
        If _exportToCobieForm.BothSelected.Checked Then
            classification = "QUAVOVEX & Uniclass 2015"
        ElseIf _exportToCobieForm.UniclassSelected.Checked Then
            classification = "Uniclass 2015"
        ElseIf _exportToCobieForm.QUAVOVEXSelected.Checked Then
            classification = "QUAVOVEX"
        End If
        Return classification
    End Function

    Private Function GetReportHeaderText() As String
        Dim text As String = ""
        ' Both and Uniclass share the mapping wording. QUAVOVEX alone gets the plain export
        ' wording, and no selection leaves the header empty.
        If _exportToCobieForm.BothSelected.Checked Or _exportToCobieForm.UniclassSelected.Checked Then
            text = "This report shows how many clauses were successfully mapped to Uniclass 2015. It also highlights any clauses that may require further investigation."
        ElseIf _exportToCobieForm.QUAVOVEXSelected.Checked Then
            text = "This report shows how many clauses were successfully exported."
        End If
        Return text
    End Function


End Class
