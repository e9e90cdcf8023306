' Builds the COBie contact, type, system and attribute rows from a specification.
' ProcessWorkSheets is the entry point. It creates the AssignWorkSheetData helper, adds
' manufacturer contacts and selects the clauses for the supplied codes. Each clause then gets a
' type row, or a system row when it is an XsectionProduct, plus attribute rows from its own
' keywords and those under its general-requirement keyword. Attribute rows pass through a
' level-based chain that carries a running title path by reference from keyword to keyword.
' Progress and a remaining-time estimate are reported per clause, and the four lists come back
' sorted in a new WorksheetStore.
Imports ElteNex
Imports DorvaBex
Imports FenviTo
Imports QuataLix
Imports TallaRex.Transport

Public Class WorkSheetBusinessLogic
    Private _usingUniclass As Boolean
    ''' <summary>
    ''' May be Nothing, in which case no filtering is done. Otherwise its ValidQUAVOVEX is narrowed
    ''' as general-requirement clauses are met.
    ''' </summary>
    Private _exceptionDetails As MappingExceptionDetails
    Private _quavovexCodesFromSpec As String()
    Private _createdBy As String
    Private _dialogueSelection As String
    Private _worksheets As WorksheetStore
    Private _uniClassCodeMappings As List(Of Uniclass2015MappedItem)
    Private _assignWorksheetData As AssignWorkSheetData
    Protected _spec As Specification
    Private _contentManager As ContentManager
    ''' <summary>
    ''' Running total in milliseconds of the clause timings seen so far. Only GetPassTime adds to
    ''' it.
    ''' </summary>
    Private _itemsProcessed As Double
    Public Sub New(spec As Specification, contentManager As Object, quavovexCodesFromSpec As String(), uniClassCodeMappings As List(Of Uniclass2015MappedItem), createdBy As String, dialogueSelection As String, exceptionDetails As MappingExceptionDetails)

        CheckForNullArguements(spec, contentManager, quavovexCodesFromSpec, uniClassCodeMappings, createdBy, dialogueSelection)

        _spec = spec
        ' CType throws InvalidCastException when the object is not a ContentManager.
        _contentManager = CType(contentManager, ContentManager)
        _quavovexCodesFromSpec = quavovexCodesFromSpec
        _uniClassCodeMappings = uniClassCodeMappings
        _createdBy = createdBy
        _dialogueSelection = dialogueSelection
        _exceptionDetails = exceptionDetails

        _itemsProcessed = 0

    End Sub
    ''' <summary>
    ''' exceptionDetails is deliberately left out, because StripGeneralClauseFromMappingException
    ''' tolerates Nothing.
    ''' </summary>
    Private Sub CheckForNullArguements(spec As Specification, contentManager As Object, quavovexCodesFromSpec As String(), uniClassCodeMappings As List(Of Uniclass2015MappedItem), createdBy As String, dialogueSelection As String)

        If spec Is Nothing Then Throw New ArgumentNullException(NameOf(spec))
        If contentManager Is Nothing Then Throw New ArgumentNullException(NameOf(contentManager))
        If quavovexCodesFromSpec Is Nothing Then Throw New ArgumentNullException(NameOf(quavovexCodesFromSpec))
        If uniClassCodeMappings Is Nothing Then Throw New ArgumentNullException(NameOf(uniClassCodeMappings))
        If createdBy Is Nothing Then Throw New ArgumentNullException(NameOf(createdBy))
        If dialogueSelection Is Nothing Then Throw New ArgumentNullException(NameOf(dialogueSelection))

    End Sub
    ''' <summary>
    ''' For each distinct code, turns "-" and "/" into "_" (for example "20-10/30" becomes
    ''' "20_10_30"), fetches the matching entities and drops parked or excluded ones. A clause is
    ''' kept if it has no parent keyword links, or if at least one link's parent keyword is not a
    ''' general requirement. A clause linked only under general-requirement keywords is left out.
    ''' </summary>
    Private Function GetClausesToInclude() As ICollection(Of Entity)

        Dim clausesToInclude As New List(Of Entity)
        For Each entityCaws As String In _quavovexCodesFromSpec.Distinct

            entityCaws = entityCaws.Replace("-", "_").Replace("/", "_")
            Dim clausesForCaws As List(Of Entity) = _spec.GetEntitiesByCawsNotation(entityCaws)
            Dim includedClauses As IEnumerable(Of Entity) = (From c In clausesForCaws Where Not c.IsParked AndAlso Not c.IsExcluded).ToList()

            For Each clause As Entity In includedClauses
                Dim links As KeywordLinkInfo() = clause.GetParentKeywordLinks()
                If links.Any Then
                    If links.Any(Function(link) link.ParentKeyword.IsGeneralRequirement = False) Then
                        clausesToInclude.Add(clause)
                    End If
                Else
                    clausesToInclude.Add(clause)
                End If
            Next

        Next

        Return clausesToInclude

    End Function
    ''' <summary>
    ''' SingleOrDefault throws InvalidOperationException if the clause has more than one
    ''' general-requirement keyword. Every child entity linked under that keyword contributes its
    ''' keywords, minus licence-management and general-requirement ones. The first child keyword of
    ''' each non-empty list is also passed to StripGeneralClauseFromMappingException.
    ''' </summary>
    Private Function GetGeneralRequirementsKeywords(clause As Entity) As ICollection(Of Keyword)

        Dim generalRequirementKeywords As New List(Of Keyword)

        Dim generalClause As Keyword = clause.GetKeywords().SingleOrDefault(Function(x) x.IsGeneralRequirement)

        If generalClause IsNot Nothing Then
            Dim generalLinks As KeywordLinkInfo() = generalClause.GetChildEntityLinks()

            For Each linkinfo As KeywordLinkInfo In generalLinks

                Dim childKeywords As Keyword() = linkinfo.ChildEntity?.GetKeywords()

                If childKeywords IsNot Nothing Then
                    If childKeywords.Any() Then

                        StripGeneralClauseFromMappingException(childKeywords(0))

                        Dim relevantKeywords As IEnumerable(Of Keyword) = From ci In childKeywords Where ci.KeywordType <> Keyword.KeywordTypes.LicenceManagement AndAlso Not ci.IsGeneralRequirement
                        generalRequirementKeywords.AddRange(relevantKeywords)

                    End If

                End If

            Next
        End If

        Return generalRequirementKeywords

    End Function
    ''' <summary>
    ''' Rebuilds a code from the first four "_"-separated parts of the GuidanceID, so "A_B_C_D_E"
    ''' gives "A-B-C/D". It then removes ValidQUAVOVEX entries with that Target. GuidanceIDs with
    ''' fewer than four parts change nothing.
    ''' </summary>
    Private Sub StripGeneralClauseFromMappingException(keyword As Keyword)

        If _exceptionDetails Is Nothing = False AndAlso _exceptionDetails.ValidQUAVOVEX Is Nothing = False Then

            Dim splitData As String() = keyword.GuidanceID.Split("_"c)

            If splitData.Count >= 4 Then

                Dim formattedFirstGenericClause As String = String.Format("{0}-{1}-{2}/{3}", splitData(0), splitData(1), splitData(2), splitData(3))

                ' The assignment stores a deferred query. Repeated calls stack filters that run
                ' only when ValidQUAVOVEX is enumerated.
                _exceptionDetails.ValidQUAVOVEX = (From remove In _exceptionDetails.ValidQUAVOVEX
                                               Where remove.Target <> formattedFirstGenericClause)

            End If

        End If

    End Sub
    Private Sub SetUpAssignWorkSheetData()

        _assignWorksheetData = New AssignWorkSheetData(_createdBy, _spec, _dialogueSelection, _uniClassCodeMappings)

    End Sub
    Public Function ProcessWorkSheets(typeWorkSheet As List(Of TypeWorksheetStore), contactWorkSheet As List(Of ContactWorksheetStore), systemWorkSheet As List(Of SystemWorksheetStore), attributeWorkSheet As List(Of AttributeWorksheetStore)) As WorksheetStore

        ' Must run first, because DetermineManufacturers and every row builder below use
        ' _assignWorksheetData.
        SetUpAssignWorkSheetData()

        ' Counts the supplied codes, duplicates included, while the loop runs over the included
        ' clauses. The progress text divides one by the other.
        Dim fullClauseCount As Integer = _quavovexCodesFromSpec.Count
        Dim category As String = String.Empty
        Dim clauseCount As Integer = 1
        ' Progress spans 5 to 95 percent. With 10 codes the step is 9 and reporting starts at 14,
        ' then 23, 32 and so on. With no codes, both values stay at 5.
        Dim percentageIterator As Decimal = EstablishPercentageIterator(fullClauseCount)
        Dim currentCount As Decimal = EstablishPercentage(fullClauseCount, percentageIterator)
        ' The "s" format gives a sortable local time such as yyyy-MM-ddTHH:mm:ss, and every row in
        ' this run shares it.
        Dim workbookTimeStamp As String = String.Format("{0:s}", DateTime.Now)

        Dim itemCount As Integer
        Dim timeSpanList As New List(Of Double)
        Dim pass = New TimeSpan()

        DetermineManufacturers(contactWorkSheet, workbookTimeStamp)

        Dim clausesToInclude As ICollection(Of Entity) = GetClausesToInclude()

        For Each currentEntity As Entity In clausesToInclude

            Dim clauseTimer As Stopwatch = New Stopwatch()
            clauseTimer.Start()

            ' Called before this clause's own timing is recorded, so the estimate uses only
            ' earlier clauses.
            pass = GetPassTime(pass, timeSpanList, fullClauseCount, clauseCount)

            ExportToCobie.ReportProgress(currentCount, $"Exporting clauses: {clauseCount} of {fullClauseCount} ({currentEntity.CAWSNotation} {currentEntity.ClauseTitleFull})", pass)

            Dim defaultKeywords As List(Of Keyword)

            ' XsectionProduct clauses get no type row; they get a system row further down instead.
            If Not currentEntity.Type = Entity.enumEntityType.XsectionProduct Then typeWorkSheet.Add(_assignWorksheetData.GetTypeWorksheetInformation(currentEntity, workbookTimeStamp))

            category = _assignWorksheetData.GetCategoryString(currentEntity)
            defaultKeywords = currentEntity.GetKeywords().ToList()

            Dim generalRequirementKeywords = GetGeneralRequirementsKeywords(currentEntity)

            ' Union keeps the clause's own keywords first and drops duplicates according to the
            ' keywords' equality.
            If generalRequirementKeywords.Any() Then defaultKeywords = defaultKeywords.Union(generalRequirementKeywords).ToList()

            If currentEntity.Type = Entity.enumEntityType.XsectionProduct Then
                ' XsectionProduct clauses start with an empty title path. Other clauses pass their
                ' Title, which AssignAttLevelOneKeyword recognises and clears.
                attributeWorkSheet = AddAttributeKeywordsToWorksheet(currentEntity, workbookTimeStamp, String.Empty, attributeWorkSheet, category, defaultKeywords)
            Else
                Dim keywordBase$ = currentEntity.Title
                attributeWorkSheet = AddAttributeKeywordsToWorksheet(currentEntity, workbookTimeStamp, keywordBase, attributeWorkSheet, category, defaultKeywords)
            End If

            If currentEntity.Type = Entity.enumEntityType.XsectionProduct Then systemWorkSheet.Add(_assignWorksheetData.GetSystemWorksheetInformation(currentEntity, workbookTimeStamp))

            clauseCount += 1
            currentCount = Decimal.Add(currentCount, percentageIterator)
            itemCount = fullClauseCount - clauseCount

            ' Recorded after all of this clause's rows are built, ready for the next GetPassTime
            ' call.
            timeSpanList.Add(clauseTimer.Elapsed.TotalMilliseconds)

        Next

        Return LoadWorkSheets(typeWorkSheet, contactWorkSheet, systemWorkSheet, attributeWorkSheet)

    End Function
    Private Function LoadWorkSheets(typeWorkSheet As List(Of TypeWorksheetStore), contactWorkSheet As List(Of ContactWorksheetStore), systemWorkSheet As List(Of SystemWorksheetStore), attributeWorkSheet As List(Of AttributeWorksheetStore)) As WorksheetStore

        ' A new store replaces any earlier one on each call. The input lists themselves stay
        ' unsorted.
        _worksheets = New WorksheetStore
        ' LINQ Order By is stable, so rows with equal keys keep the order in which they were
        ' added.
        _worksheets.ContactWorksheet = (From contactInfo In contactWorkSheet Order By contactInfo.Email).ToList()
        _worksheets.TypeWorksheet = (From typeInfo In typeWorkSheet Order By typeInfo.Category).ToList()
        _worksheets.SystemWorksheet = (From systemInfo In systemWorkSheet Order By systemInfo.Category).ToList()
        _worksheets.AttributeWorksheet = (From attributeInfo In attributeWorkSheet Order By attributeInfo.Category).ToList()

        Return _worksheets

    End Function
    ''' <summary>
    ''' Adds at most one contact row per manufacturer. The first manufacturer keyword whose text
    ''' contains the name decides. If that keyword or its parent entity is parked or excluded, the
    ''' manufacturer is skipped, and later matching keywords are never checked. Needs
    ''' _assignWorksheetData to be set up, which ProcessWorkSheets does. Progress is reported at a
    ''' fixed 5 percent, and the count advances only for added contacts.
    ''' </summary>
    Public Sub DetermineManufacturers(contactWorksheet As List(Of ContactWorksheetStore), timeStamp As String)

        Dim manufacturerCount As Integer = 1
        Dim manufacturerTotalCount As Integer = _spec.GetManufacturers(True).Count

        For Each manufacturerInfo As Manufacturer In _spec.GetManufacturers(True)

            For Each manufacturerKeyword As Keyword In _spec.GetManufacturerKeywords

                ' The manufacturer name is matched as plain text anywhere in the keyword value.
                If InStr(manufacturerKeyword.KeywordValueInnerText, manufacturerInfo.ManufacturerName) > 0 Then

                    If _spec.GetEntityByID(manufacturerKeyword.ParentEntityID.Value).IsParked Then Exit For
                    If _spec.GetEntityByID(manufacturerKeyword.ParentEntityID.Value).IsExcluded Then Exit For
                    If manufacturerKeyword.IsParked Then Exit For
                    If manufacturerKeyword.IsExcluded Then Exit For

                    ExportToCobie.ReportProgress(New Decimal(5), $"Exporting Manufacturers: {manufacturerCount} of {manufacturerTotalCount} ({manufacturerInfo.ManufacturerName})", New TimeSpan())
                    contactWorksheet.Add(_assignWorksheetData.GetContactWorksheetInformation(manufacturerInfo, timeStamp))

                    manufacturerCount += 1
                    Exit For
                End If

            Next

        Next

    End Sub
    Private Function AddAttributeKeywordsToWorksheet(currentEntity As Entity, timeStamp As String, keywordbase As String, attributeWorkSheet As List(Of AttributeWorksheetStore), category As String, childKeywords As List(Of Keyword)) As List(Of AttributeWorksheetStore)

        ' The running title path and previousLevelTwo are locals passed ByRef into the level
        ' functions, so what one keyword sets carries over to the keywords after it in list order.
        Dim keywordTitleLong As String = String.Empty + keywordbase
        Dim previousLevelTwo As String = String.Empty

        For Each childKeyword As Keyword In childKeywords

            If Not childKeyword.IsExcluded = True And Not childKeyword.IsParked = True Then

                ' Exact, case-sensitive name matches. Keywords with a level other than 1, 2 or 3
                ' are also ignored.
                If Not childKeyword.KeywordName = "System completion" Then
                    If Not childKeyword.KeywordName = "Execution" Then
                        If Not childKeyword.KeywordName = "System facility management" Then

                            If childKeyword.KeywordLevel = 1 Then
                                attributeWorkSheet.AddRange(AssignAttLevelOneKeyword(childKeyword, timeStamp, keywordbase, keywordTitleLong, category, currentEntity))
                            ElseIf childKeyword.KeywordLevel = 2 Then
                                attributeWorkSheet.AddRange(AssignAttLevelTwoKeyword(childKeyword, timeStamp, keywordbase, keywordTitleLong, category, currentEntity, previousLevelTwo))
                            ElseIf childKeyword.KeywordLevel = 3 Then
                                attributeWorkSheet.AddRange(AssignAttLevelThreeKeyword(childKeyword, timeStamp, keywordbase, keywordTitleLong, category, currentEntity, previousLevelTwo))
                            End If

                        End If
                    End If
                End If

            End If
        Next

        Return attributeWorkSheet

    End Function
    ''' <summary>
    ''' Starts a new branch of the title path. Because the incoming base is empty or the clause
    ''' Title, the row is built with an empty path, and afterwards the running path becomes the
    ''' keyword name. For example, level one "Finish" leaves the path as "Finish", level two
    ''' "Colour" gets a row titled "Finish" and sets previousLevelTwo to "Finish-&gt;Colour", and
    ''' level three "Shade" gets a row titled "Finish-&gt;Colour".
    ''' </summary>
    Private Function AssignAttLevelOneKeyword(childKeyword As Keyword, timeStamp As String, keywordbase As String, ByRef keywordTitleLong As String, category As String, currentEntity As Entity) As List(Of AttributeWorksheetStore)

        Dim attributeWorksheetInfo As New List(Of AttributeWorksheetStore)

        keywordTitleLong = keywordBase + String.Empty

        If Not keywordBase.ToString() = currentEntity.Title.ToString Then
            keywordTitleLong = keywordbase + String.Empty
        Else
            keywordBase = String.Empty
            keywordTitleLong = String.Empty
        End If

        attributeWorksheetInfo = DetermineParentStatus(attributeWorksheetInfo, childKeyword, timeStamp, keywordBase,
                                                       keywordTitleLong, category, currentEntity)

        If keywordBase = String.Empty Or Not currentEntity.Type = Entity.enumEntityType.XsectionProduct Then
            keywordTitleLong = childKeyword.KeywordName
        Else
            keywordTitleLong = keywordBase + "->" + childKeyword.KeywordName
        End If

        Return attributeWorksheetInfo

    End Function
    ''' <summary>
    ''' The row uses the running path as left by the last level-one keyword. previousLevelTwo is
    ''' then extended for any level-three keywords that follow.
    ''' </summary>
    Private Function AssignAttLevelTwoKeyword(childKeyword As Keyword, timeStamp As String, keywordbase As String, ByRef keywordTitleLong As String, category As String, currentEntity As Entity, ByRef previousLevelTwo As String) As List(Of AttributeWorksheetStore)

        Dim attributeWorksheetInfo As New List(Of AttributeWorksheetStore)

        attributeWorksheetInfo = DetermineParentStatus(attributeWorksheetInfo, childKeyword, timeStamp, keywordBase, keywordTitleLong, category, currentEntity)

        previousLevelTwo = keywordTitleLong + "->" + childKeyword.KeywordName

        Return attributeWorksheetInfo

    End Function
    Private Function AssignAttLevelThreeKeyword(childKeyword As Keyword, timeStamp As String, keywordbase As String, ByRef keyWordTitleLong As String, category As String, currentEntity As Entity, ByRef previousLevelTwo As String) As List(Of AttributeWorksheetStore)

        Dim attributeWorksheetInfo As New List(Of AttributeWorksheetStore)

        ' Uses previousLevelTwo in place of the running path, so level-three rows sit under the
        ' latest level-two keyword, and the running path is left untouched.
        attributeWorksheetInfo = DetermineParentStatus(attributeWorksheetInfo, childKeyword, timeStamp, keywordBase, previousLevelTwo, category, currentEntity)

        Return attributeWorksheetInfo

    End Function
    ''' <summary>
    ''' Adds one row per parent entity, or a single row with no parent when the entity has none.
    ''' With no As clause the return type is Object, and callers rely on late binding to use it as a
    ''' list.
    ''' </summary>
    Private Function DetermineParentStatus(dataToAdd As List(Of AttributeWorksheetStore), childKeyword As Keyword, timeStamp As String, keywordbase As String, ByRef keywordTitleLong As String, category As String, currentEntity As Entity)

        If currentEntity.GetParentEntities.Length = 0 Then
            dataToAdd.Add(AddKeywordNoParents(childKeyword, timeStamp, keywordBase, keywordTitleLong, category, currentEntity))
        Else
            For Each parentEntity As Entity In currentEntity.GetParentEntities
                dataToAdd.Add(AddKeywordWithParents(childKeyword, timeStamp, keywordBase, keywordTitleLong, category, currentEntity, parentEntity))
            Next
        End If

        Return dataToAdd

    End Function
    Private Function AddKeywordNoParents(childKeyword As Keyword, timeStamp As String, keywordbase As String, ByRef keywordTitleLong As String, category As String, currentEntity As Entity)

        Return _assignWorksheetData.GetAttributeWorksheetKeywordInformation(childKeyword, timeStamp, keywordBase, keywordTitleLong, category, currentEntity, Nothing)

    End Function
    Private Function AddKeywordWithParents(childKeyword As Keyword, timeStamp As String, keywordbase As String, ByRef keywordTitleLong As String, category As String, currentEntity As Entity, parentEntity As Entity)

        Return _assignWorksheetData.GetAttributeWorksheetKeywordInformation(childKeyword, timeStamp, keywordBase, keywordTitleLong, category, currentEntity, parentEntity)

    End Function
    Private Function EstablishPercentageIterator(ByRef fullClauseCount As Integer)

        Dim percentageIterator As Decimal = New Decimal(5)

        If Not fullClauseCount = 0 Then
            ' 90 / fullClauseCount is Double division, converted to Decimal afterwards.
            percentageIterator = New Decimal(90 / fullClauseCount)
        End If

        Return percentageIterator

    End Function
    Private Function EstablishPercentage(ByRef fullClauseCount As Integer, percentageIterator As Decimal)

        Dim currentCount As Decimal = New Decimal(5)

        If Not fullClauseCount = 0 Then
            currentCount = Decimal.Add(5, percentageIterator)
        End If

        Return currentCount

    End Function
    ''' <summary>
    ''' Averages the recorded clause times and multiplies by the clauses left. The first call has an
    ''' empty list, so 0 / 0 gives NaN and pass is returned unchanged. For example, with timings of
    ''' 200 and 400 ms at clause 3 of 10, the total is 600, the average is 300, and the estimate is
    ''' 300 × 7 = 2100 ms. The total stays correct only if this is called exactly once after each
    ''' timing is appended.
    ''' </summary>
    Private Function GetPassTime(pass As TimeSpan, timeSpanList As List(Of Double), totalItems As Integer, clauseCount As Integer)

        Dim averageTimeSpanTaken As Double

        If timeSpanList.Any Then
            _itemsProcessed += timeSpanList.Last
        End If

        averageTimeSpanTaken = _itemsProcessed / timeSpanList.Count

        If Not Double.IsNaN(averageTimeSpanTaken) Then
            averageTimeSpanTaken *= totalItems - clauseCount
            pass = TimeSpan.FromMilliseconds(averageTimeSpanTaken)
        End If

        Return pass

    End Function
End Class
