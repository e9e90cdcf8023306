' Looks up the specification's project data (keywords, labels, object stores, contracts,
' schedules, systems, drawings and documents, reports, user guidance and spaces) through
' CacheAccessor and returns the results as arrays, lists or single items. Many lookups first call
' one of CacheAccessor's Prime methods so that the Read that follows sees the set it needs.
' Single-item lookups by Guid turn the Guid into an integer cache key with GetEntityKey before
' reading. The report lookups filter keywords on their exclusion, parked and component state, and
' one checks each RlEnt link in keyword XML against the active KeywordLinkInfo rows. FindMatches
' pairs search-index hits with GetEntityByID and keeps only clause types whose group title was
' asked for.
Imports System.ComponentModel
Imports System.IO
Imports JalriVik.Insights
Imports QUAVOVEXLogging
Imports DorvaBex.ClassificationItem
Imports DorvaBex.Factories
Imports DorvaBex.ICheckOutable
Imports DorvaBex.Logging
Imports DorvaBex.Schedule
Imports DorvaBex.Space
Imports DorvaBex.SpaceViewModel
Imports REVISION_LABEL = DorvaBex.Label
Imports XmlDiffPatch

Partial Public Class Specification
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable


#Region "Events"
#End Region

    ''' <summary>
    ''' Only guidance whose Notation exactly equals strGuidanceID is kept, so several notes can
    ''' share one guidance id and all of them are returned.
    ''' </summary>
    Public Function GetUserGuidanceChildNotesByEntityGuidanceID(strGuidanceID As String) As UserGuidance()
        Return CacheAccessor.Read(Of UserGuidance).Where(Function(ug As UserGuidance) ug.Notation = strGuidanceID).ToArray()
    End Function

    ''' <summary>
    ''' Reads only the cache and returns the first keyword with that id, or Nothing when none is
    ''' cached; it does not fall back to the database as the overload with a parent id does.
    ''' </summary>
    Public Function GetKeywordByQUAVOVEXKeywordID(strQUAVOVEXKeywordID As String) As Keyword
        Return CacheAccessor.Read(Of Keyword).Where(Function(k) k.QUAVOVEXKeywordID = strQUAVOVEXKeywordID).Select(Function(k) CType(k, Keyword)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Both the keyword id and the parent entity id must match, because the same keyword id can
    ''' appear under different parents.
    ''' </summary>
    Public Function GetKeywordByQUAVOVEXKeywordID(strQUAVOVEXKeywordID As String, objParentEntityID As Guid) As Keyword
        Dim foundKeyword As Keyword = CacheAccessor.Read(Of Keyword)().Where(Function(k) k.QUAVOVEXKeywordID = strQUAVOVEXKeywordID AndAlso k.ParentEntityID = objParentEntityID).Select(Function(k) CType(k, Keyword)).FirstOrDefault()
        ' Only a cache miss reaches the database, so the repository is queried just for keywords
        ' that are not yet cached.
        If foundKeyword Is Nothing Then
            ' The connection is built from this specification's URL and opened before the
            ' repository is made, since the repository is given the open connection.
            Using dbc As IDbConnection = ConnectionFactory.GetIDBConnection(URL)
                dbc.Open()
                Using repo As KeywordRepository = New KeywordRepository(Me, dbc)
                    foundKeyword = repo.GetKeywordByQUAVOVEXKeywordID(strQUAVOVEXKeywordID, objParentEntityID)
                End Using
                dbc.Close()
            End Using
        End If

        Return foundKeyword

    End Function

    ''' <summary>
    ''' The labels are primed before the read, so the returned array holds all loaded revision
    ''' labels and not only those already cached.
    ''' </summary>
    Public Function GetAllRevisionLabels() As Label()
        CacheAccessor.PrimeCacheForLabels()
        Return CacheAccessor.Read(Of Label).ToArray()
    End Function

    ''' <summary>
    ''' The Guid is mapped to the integer key that the cache is indexed by, and only the cache is
    ''' read.
    ''' </summary>
    Public Function GetLabelByID(objID As Guid) As Label
        'Remove database access and query cache
        Dim key As Integer = GetEntityKey(Of Label)(objID)
        Return CacheAccessor.Read(Of Label)(key)
    End Function


    ''' <summary>
    ''' A cache hit is returned directly; on a miss PrimeObjectStoreByID is given the original Guid
    ''' and its result is returned.
    ''' </summary>
    Public Function GetObjectStoreByID(objID As Guid) As ObjectStore
        'Remove database access and query cache
        Dim key As Integer = GetEntityKey(Of ObjectStore)(objID)

        'Check the cache first
        Dim foundItem As ObjectStore = Nothing
        foundItem = CacheAccessor.Read(Of ObjectStore)(key)
        ' Priming by id happens only on a miss, so repeated lookups of the same store do not
        ' reload it once it is cached.
        If foundItem Is Nothing Then
            foundItem = CacheAccessor.PrimeObjectStoreByID(objID)
        End If

        Return foundItem
    End Function

    Public Function GetAllObjectStoreItemsDB() As List(Of ObjectStore)
        Return CacheAccessor.PrimeObjectStoreItems()
    End Function


#Region "Contract Related Functions..."

    ''' <summary>
    ''' Returns the first cached contract whose number equals strContractNumber exactly, or Nothing
    ''' when none matches.
    ''' </summary>
    Public Overloads Function GetContractByNumber(strContractNumber As String) As Contract
        Return CacheAccessor.Read(Of Contract).Where(Function(c) c.ContractNumber = strContractNumber).Select(Function(c) CType(c, Contract)).FirstOrDefault()
    End Function

    Public Function GetScheduleByID(objID As Guid) As Schedule
        Dim key As Integer = GetEntityKey(Of Schedule)(objID)
        Return CacheAccessor.Read(Of Schedule)(key)

    End Function

#Region "Contract View Model Setup"

    Public Function DrawingsAndDocumentsViewModel() As DrawingAndDocumentViewModel

        Return (DrawingAndDocumentViewModel.Instance(Me))

    End Function

    Public Function SpacesViewModel() As SpaceViewModel

        Return (SpaceViewModel.Instance(Me))

    End Function
    Public Function OutlineSpecViewModel() As OutlineSpecViewModel

        Return (DorvaBex.OutlineSpecViewModel.Instance(Me))

    End Function

    Public Function ContractViewModel() As ContractViewModel
        Return (DorvaBex.ContractViewModel.Instance(Me))
    End Function

#End Region

    ''' <summary>
    ''' Stores nothing here; it only raises ChangeTitle with the new title for whatever handlers are
    ''' attached.
    ''' </summary>
    Public Sub ChangeSpecTitle(title As String)
        RaiseEvent ChangeTitle(title)
    End Sub

    ''' <summary>
    ''' File.Copy is called without overwrite, so an existing file at strBackupLocation makes the
    ''' copy throw, and the bare Throw passes that exception on with its stack trace kept.
    ''' </summary>
    Public Sub CreateBackup(strBackupLocation As String)
        Try
            File.Copy(URL, strBackupLocation)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' The same mask list drives the priming call and the filter that follows, so the database load
    ''' and the returned set are limited to the same selection modes.
    ''' </summary>
    Public Function GetKeywordsBySelectionModeList(intMasks As List(Of Integer)) As Keyword()
        'Here's and example of an optimisation - don't get every keyword in the project and then filter, rather, only get those keywords that are relevant (ie. filter at db level)

        CacheAccessor.PrimeCacheForSpecialValuesAndContractorsChoiceReport(intMasks)

        ' Only keywords whose SelectionMode is in intMasks are returned, whatever else is
        ' already in the cache; a keyword with no selection mode is never one of them.
        Return CacheAccessor.Read(Of Keyword).Where(Function(k) k.SelectionMode.HasValue AndAlso intMasks.Contains(k.SelectionMode.Value)).ToArray()

    End Function


    ''' <summary>
    ''' Counts keywords that are not components, not excluded, not parked and have a non-excluded
    ''' parent, and whose value counts as empty under IgnoreFilteredKeywordsInReport.
    ''' </summary>
    <Obsolete("Not used in 1.5 - however code has been greatly optimized compared to 1.4.7")>
    Public Function EmptyKeywordValuesCount() As Integer
        Dim intCount As Integer = 0

        Dim objKeywordList As New List(Of Keyword)

        ' Uses AndAlso before the parent check, so a keyword with no ParentEntity is dropped
        ' instead of being dereferenced. An IsComponent of Nothing counts as
        ' not a component.
        objKeywordList = CacheAccessor.Read(Of Keyword).Where(Function(k) (k.IsComponent Is Nothing OrElse k.IsComponent <> True) And Not k.IsExcluded And k.KeywordStatus <> Keyword.KeywordStatuses.Parked AndAlso k.ParentEntity IsNot Nothing AndAlso Not k.ParentEntity.IsExcluded).ToList()

        CacheAccessor.Read(Of Entity).ToArray()
        'Keep this - and adjust to exclude revision bars and omissions along with the other exclude criteria elewhere on this page.
        If objKeywordList Is Nothing OrElse Not objKeywordList.Any() Then
            intCount = 0
        Else
            ' IgnoreFilteredKeywordsInReport is True for a keyword with real content, so negating
            ' it keeps only the empty-valued keywords.
            intCount = objKeywordList.Where(Function(kw) Not IgnoreFilteredKeywordsInReport(kw)).ToArray.Count
        End If

        Return intCount
    End Function

    ''' <summary>
    ''' Returns True when the keyword has real content. It returns False when the value is null,
    ''' whitespace, or "&lt;Txt /&gt;" after trimming, so " &lt;Txt /&gt; " counts as empty.
    ''' </summary>
    Private Function IgnoreFilteredKeywordsInReport(objKeyword As Keyword) As Boolean
        Dim blReturnValue As Boolean

        If String.IsNullOrWhiteSpace(objKeyword.KeywordValue) Then
            blReturnValue = False
        Else

            Dim strValuetoCheck As String = objKeyword.KeywordValue.Trim()

            If String.IsNullOrWhiteSpace(strValuetoCheck) Then
                blReturnValue = False
            ElseIf String.Compare(strValuetoCheck, "<Txt />") = 0 Then
                blReturnValue = False
            Else

                blReturnValue = True
            End If

        End If

        Return blReturnValue

    End Function

    ''' <summary>
    ''' Applies the same keyword filter as EmptyKeywordValuesCount, joined entirely with AndAlso.
    ''' The keywords are primed first with PrimeCacheForEmptyValues, and the returned array holds
    ''' the matching keywords rather than a count.
    ''' </summary>
    Public Function GetEmptyKeywordValues() As Keyword()
        CacheAccessor.PrimeCacheForEmptyValues()

        'This function should only return keywords that use the default fmt Hash ONLY. In other words, hash tagged keywords do not make the grade here
        Dim objKeywordList As New List(Of Keyword)

        Return CacheAccessor.Read(Of Keyword) _
            .Where(Function(k) (k.IsComponent Is Nothing OrElse Not k.IsComponent) AndAlso
                       Not k.IsExcluded AndAlso
                       k.KeywordStatus <> Keyword.KeywordStatuses.Parked AndAlso
                       k.ParentEntity IsNot Nothing AndAlso
                       Not k.ParentEntity.IsExcluded).ToList().Where(Function(kw) Not IgnoreFilteredKeywordsInReport(kw)).ToArray()

    End Function

    ''' <summary>
    ''' String.Contains is an ordinal, case-sensitive match against each keyword's
    ''' ClauseItemValueForIndexing, so "Steel" does not find "steel".
    ''' </summary>
    Public Function GetSpecObjectsBasedOnStringSearch(searchTerm As Object) As Keyword()

        Return CacheAccessor.Read(Of Keyword).Where(Function(k) k.ClauseItemValueForIndexing.Contains(CStr(searchTerm))).Select(Function(k) CType(k, Keyword)).ToArray()
    End Function

    ''' <summary>
    ''' Serves as a DoWork handler. e.Argument is indexed as a pair: slot 0 holds the progress
    ''' listener and slot 1 holds the worker id that is sent back with the first progress report.
    ''' </summary>
    Public Sub GetKeywordsWithBrokenLinksAsync(sender As Object, e As DoWorkEventArgs)

        Dim listener As DorvaBex.ICacheProgress = e.Argument(0)
        Dim specWorkerId As String = e.Argument(1)

        Try
            listener.Worker.ReportProgress(5, New String() {specWorkerId, "Initialising..."})
            ' The list of keywords with broken links becomes the worker's result, and the listener
            ' is passed on so the scan can keep reporting progress.
            e.Result = GetKeywordsWithBrokenLinks(listener)
            ' Cancel is set only after the scan returns normally. An exception is logged and
            ' rethrown, and the Cancel line is then skipped.
            listener.Cancel = True
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Primes the missing-link data and then scans every non-excluded keyword whose raw value holds
    ''' RlEnt elements. Each RlEnt id is checked against the active clause links and against
    ''' GetEntityByID, and every keyword with at least one broken link is returned.
    ''' </summary>
    Public Function GetKeywordsWithBrokenLinks(Optional listener As DorvaBex.ICacheProgress = Nothing) As List(Of Keyword)
        Dim foundLinks As New List(Of Keyword)
        Try

            If listener IsNot Nothing Then listener.Worker.ReportProgress(10, New String() {Nothing, "Getting clause links..."})
            'get a list of all keywordlinks
            CacheAccessor.PrimeCacheForMissingLinks()
            ' The Where is deferred after ToList, so each Count call and the loop below run the
            ' filter again, and each run parses the XML again. A value that is not well-formed XML
            ' throws, and the outer catch handles it.
            Dim keywordsWithUncleanedKeywordValueContainingRlEnt As IEnumerable(Of Keyword) = CacheAccessor.Read(Of Keyword).ToList().Where(Function(f) Not f.IsExcluded AndAlso Not String.IsNullOrEmpty(f.UncleanedKeywordValue) AndAlso XElement.Parse(f.UncleanedKeywordValue).Descendants(XName.Get("RlEnt", "")).Any())
            ' Only link rows that are not excluded count as active, so a link whose row is
            ' excluded is reported as broken.
            Dim activeClauseLinksInSpec As List(Of KeywordLinkInfo) = CacheAccessor.Read(Of KeywordLinkInfo).Where(Function(kl) Not kl.Excluded).Select(Function(kl) kl).ToList()

            Dim objParentEntityID As Guid = Guid.Empty
            Dim lnkCount As Integer = 0
            Dim percentComplete As Decimal = 10 'Set a constant of 10 because we should report back to the GUI when 10% complete as this module has done it's task of updating the cache
            ' The loop's share of the progress bar is 10 points, spread across the keywords. With
            ' 40 keywords each step is 0.25, so the reported value rises from 10 up to 19.75,
            ' which converts to 20.
            If keywordsWithUncleanedKeywordValueContainingRlEnt.Count > 0 Then
                percentComplete = (10 / keywordsWithUncleanedKeywordValueContainingRlEnt.Count)
            End If
            Dim incrementCount As Decimal = 0

            For Each kw As Keyword In keywordsWithUncleanedKeywordValueContainingRlEnt
                If listener IsNot Nothing Then
                    ' lnkCount is shown before it is incremented, so the first message reads "0 of
                    ' 40". Both counters advance only when a listener is present.
                    listener.Worker.ReportProgress(Convert.ToInt32(10 + incrementCount), New String() {Nothing, String.Format("Checking for broken links: {0} of {1}", lnkCount, keywordsWithUncleanedKeywordValueContainingRlEnt.Count())})
                    lnkCount += 1
                    incrementCount += percentComplete
                End If

                ' The raw value is parsed again for each keyword so that its RlEnt elements can be
                ' walked one by one. An id that does not parse as a Guid is skipped rather than
                ' treated as broken.
                Dim xeKeywordWithRl As XElement = XElement.Parse(kw.UncleanedKeywordValue)

                'find all RlEnt flags in clause
                For Each rlEntFlag In xeKeywordWithRl.Descendants(XName.Get("RlEnt", "")).ToList()
                    'get linkguid and parse into guid
                    If (Guid.TryParse(rlEntFlag.@id, objParentEntityID)) Then

                        ' A link counts as broken when no active link has its id as ChildEntityID,
                        ' or when the target entity is missing or excluded.
                        Dim blIsBroken As Boolean = False

                        'now, does the clause link guid exist in the list of active clause links?
                        If Not activeClauseLinksInSpec.Where(Function(kl) kl.ChildEntityID = objParentEntityID).Select(Function(lnk) lnk).Any() Then
                            blIsBroken = True
                        Else
                            'does the target clause still exist and is it not excluded?
                            Dim strTargetEntity As Entity = GetEntityByID(objParentEntityID)

                            If strTargetEntity Is Nothing OrElse strTargetEntity.Excluded = True Then
                                blIsBroken = True

                            End If
                        End If

                        'If the link is confirmed as being broken OR the link target no longer exists (can't tell the difference) OR is not confirmed as being present in the active links table then it should get flagged for further checking. Better to flag as a possible broken link and have the user check it.
                        If blIsBroken Then
                            ' The check compares references, so a keyword with several broken
                            ' links is added only once.
                            If Not foundLinks.Where(Function(f) f Is kw).Any Then
                                foundLinks.Add(kw)
                            End If
                        End If

                    End If
                Next
            Next

            Return foundLinks

        Catch ex As Exception
            ' Only the message is logged, at Details severity, and the exception thrown instead
            ' carries just the method name as its message.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Details, ex.Message)
            Throw New Exception("GetKeywordsWithBrokenLinks")
        End Try

    End Function

    ''' <summary>
    ''' Returns the non-excluded systems sorted by Notation and then DisplaySuffix. Before sorting,
    ''' it sets each system's sorting flags from a normalised copy of its suffix, and item.Suffix
    ''' itself is left unchanged.
    ''' </summary>
    Public Function GetSystems() As SystemEntity()
        Dim arrSystems = CacheAccessor.Read(Of SystemEntity).Where(Function(s) Not s.Excluded).ToArray()
        For Each item As SystemEntity In arrSystems
            ' The work is done on a copy of the suffix, which is used only to decide the flags
            ' below.
            Dim sTempSuffix As String = item.Suffix
            Dim sReturnSuffix As String = sTempSuffix
            'strip out general word "type " for standard province name "SystemName type B"
            If sTempSuffix IsNot Nothing _
            AndAlso sTempSuffix <> String.Empty _
            AndAlso sTempSuffix.Length > 5 _
            AndAlso sTempSuffix.Substring(0, 5).Contains("type ") Then
                ' A suffix longer than five characters that starts with "type " loses that prefix.
                ' For example, "type B" becomes "B", while "type" alone is kept as it is.
                sReturnSuffix = sTempSuffix.Remove(0, 5)
            End If

            ' In VB, comparing a string with Nothing is also true for an empty string, so both a
            ' null and an empty suffix become "Function or Location".
            If sReturnSuffix = Nothing Then
                'Suffix missing so set to Function or Location
                sReturnSuffix = "Function or Location"
            End If

            'Create and set the 'Not A Number' status and sorting category
            If IsNumeric(sReturnSuffix) Then
                ' The flags are only ever set to False here. A numeric suffix such as "12" clears
                ' SectionIsNotNumber.
                item.SectionIsNotNumber = False      'i.e. Section is Numeric

            Else
                'Create and set the 'Not A Special Char' status and sorting category
                If Not Specification.IsLetter(sReturnSuffix) Then
                    ' A non-numeric suffix that is not made only of ASCII letters clears
                    ' SectionIsNotSpecial. This includes "Function or Location", because it
                    ' contains spaces.
                    item.SectionIsNotSpecial = False    'i.e Section is not special
                End If

            End If

        Next

        Return arrSystems.OrderBy(Function(e) e.Notation).ThenBy(Function(e) e.DisplaySuffix).ToArray()
    End Function

    ''' <summary>
    ''' Returns True only when the value is non-empty and every character falls in A–Z or a–z. For
    ''' example, "B" gives True, while "B1", "B-" and the empty string give False.
    ''' </summary>
    Private Shared Function IsLetter(stringValue As Object) As Boolean

        Dim blresult As Boolean = False

        ' Mid and Len are 1-based, so the loop runs from position 1 to the length. For an empty
        ' string it does not run at all, and False is returned.
        For position As Integer = 1 To Len(stringValue)

            Select Case Asc(Mid(CStr(stringValue), position, 1))

                Case 65 To 90 ' Capital Aa to Zz
                    blresult = True

                Case 97 To 122 ' lowercase Aa to Zz
                    blresult = True

                Case Else
                    Return False

            End Select

        Next

        Return blresult

    End Function

    ''' <summary>
    ''' Only entities of type SystemOutline that are not excluded are returned.
    ''' </summary>
    Public Function GetSystemOutlines() As Entity()
        Return CacheAccessor.Read(Of Entity).Where(Function(s) Not s.Excluded And s.Type = Entity.enumEntityType.SystemOutline).ToArray()
    End Function

    Public Function HasSystems() As Boolean
        Return CacheAccessor.Read(Of SystemEntity).Where(Function(s) Not s.Excluded).Any()
    End Function

    Public Function GetAllEntities() As Entity()
        Return CacheAccessor.Read(Of Entity).ToArray()
    End Function


    Public Function GetAllUniversalKeywords() As Keyword()
        Return CacheAccessor.Read(Of Keyword).Where(Function(k) k.KeywordType = Keyword.KeywordTypes.Universal).ToArray()
    End Function

    Public Function GetClassifications() As Classification()
        Return CacheAccessor.Read(Of Classification).ToArray()
    End Function

    Public Function GetAllActiveKeywordLinks() As KeywordLinkInfo()
        Return CacheAccessor.Read(Of KeywordLinkInfo).Where(Function(kli) kli.IsExcluded = False).ToArray()
    End Function

    ''' <summary>
    ''' Notations are sorted first by length and then by text, so "9" comes before "10" even though
    ''' "10" would sort first as plain text.
    ''' </summary>
    Public Function GetAllClassificationItems() As ClassificationItem()
        'Ordered by Notation instead of Name
        Return CacheAccessor.Read(Of ClassificationItem).OrderBy(Function(ci) ci.Notation.Length).ThenBy(Function(ci) ci.Notation).ToArray()
    End Function

    ''' <summary>
    ''' The drawings and documents are primed first. Ordering on a Boolean puts False first, so
    ''' untitled items come before titled ones, and OrderBy keeps the cache's order within each
    ''' group.
    ''' </summary>
    Public Function GetDrawingsAndDocuments() As List(Of DrawingAndDocument)

        CacheAccessor.PrimeCacheForDrawingsAndDocuments()

        Return m_objCacheAccesor.Read(Of DrawingAndDocument).OrderBy(Function(d)
                                                                         If Not String.IsNullOrWhiteSpace(d.Title) Then
                                                                             Return True
                                                                         Else
                                                                             Return False
                                                                         End If
                                                                     End Function).ToList()

    End Function

    Public Function GetDocumentsForReport() As List(Of DrawingAndDocument)

        CacheAccessor.PrimeCacheForDocumentsReport()

        Return m_objCacheAccesor.Read(Of DrawingAndDocument).OrderBy(Function(d)
                                                                         If Not String.IsNullOrWhiteSpace(d.Title) Then
                                                                             Return True
                                                                         Else
                                                                             Return False
                                                                         End If
                                                                     End Function).ToList()

    End Function

    ''' <summary>
    ''' Looks up one drawing or document by its Guid through its integer cache key. No priming is
    ''' done, so only items already cached can be found.
    ''' </summary>
    Public Function GetDrawingsAndDocument(uidDocumentID As Guid) As DrawingAndDocument

        Dim key As Integer = GetEntityKey(Of DrawingAndDocument)(uidDocumentID)
        Return m_objCacheAccesor.Read(Of DrawingAndDocument)(key)

    End Function

    ''' <summary>
    ''' The item is added to the cache under its own EntityKey, the same kind of key the lookups
    ''' read by.
    ''' </summary>
    Public Sub AddDrawingAndDocument(objNewItem As DrawingAndDocument)

        m_objCacheAccesor.Add(Of DrawingAndDocument)(objNewItem.EntityKey, objNewItem, False)

    End Sub
    Public Function GetSchedules() As Schedule()
        Return CacheAccessor.Read(Of Schedule)().ToArray()

    End Function

#Region "getPrintReports"

    Public Function GetPrintReports() As PrintReport()
        Return CacheAccessor.Read(Of PrintReport)().ToArray()
    End Function

    Public Function GetPrintReportById(id As Guid) As PrintReport

        Dim key As Integer = GetEntityKey(Of PrintReport)(id)
        Return CacheAccessor.Read(Of PrintReport)(key)
    End Function
#End Region

#Region "getreports"

    Public Function GetReports() As Report()
        Return CacheAccessor.Read(Of Report)().ToArray()
    End Function

    Public Function GetReport(reportKey As Guid) As Report

        Dim key As Integer = GetEntityKey(Of Report)(reportKey)
        Return CacheAccessor.Read(Of Report)(key)

    End Function

#End Region

#Region "External Documents Code"

    Public Function GetExternalDocuments() As ExternalDocument()

        CacheAccessor.PrimeCacheForExternalDocumentsReport()

        Return CacheAccessor.Read(Of ExternalDocument).Select(Function(ed) ed).ToList().ToArray()

    End Function


#End Region

    ''' <summary>
    ''' The UserGuidance cache is cleared and then primed, in that order, before it is read, so this
    ''' read does not depend on guidance that was cached earlier.
    ''' </summary>
    Public Function GetUserGuidance() As UserGuidance()

        Dim strLoggedInUserId As String

        ' This call must come before PrimeCacheForUserGuidance, because the priming has to refill
        ' the cache that was just cleared.
        CacheAccessor.ClearCache(Of UserGuidance)(Guid.Empty)

        CacheAccessor.PrimeCacheForUserGuidance()

        strLoggedInUserId = UserUtility.LoggedInUserID

        ' Keeps only guidance added by the logged-in user.
        Return CacheAccessor.Read(Of UserGuidance).Where(Function(u) u.AddedBy = strLoggedInUserId).ToArray

    End Function

    ''' <summary>
    ''' Although named like a method, this is a read-only property, and each Get builds a new list
    ''' from the cached spaces.
    ''' </summary>
    Public ReadOnly Property GetSpaces As List(Of Space)
        Get
            Return CacheAccessor.Read(Of Space).ToList()
        End Get

    End Property
    ''' <summary>
    ''' Looks up one space by its Guid through its integer cache key, reading only from the cache.
    ''' </summary>
    Public Function GetSpace(objGuid As Guid) As Space

        Dim key As Integer = GetEntityKey(Of Space)(objGuid)
        Return CacheAccessor.Read(Of Space)(key)

    End Function

#End Region

#Region "FindMatches"

    ''' <summary>The project navigator's group title of each clause type (the titles of the system page's groups).</summary>
    Private Shared ReadOnly m_dicHeadingOfType As New Dictionary(Of Entity.enumEntityType, String) From {
        {Entity.enumEntityType.SystemOutline, "System outline"}, {Entity.enumEntityType.SystemPerformance, "System performance"},
        {Entity.enumEntityType.ManufacturerProduct, "Products"}, {Entity.enumEntityType.Fabrication, "Custom made products"},
        {Entity.enumEntityType.Execution, "Execution"}, {Entity.enumEntityType.SystemCompletion, "System completion"},
        {Entity.enumEntityType.FacilitiesManagement, "System facility management"}, {Entity.enumEntityType.Preliminary, "Preliminaries"}}

    ''' <summary>
    ''' The job's clauses that the search index (kept by the save) finds for strSearch, keyed by
    ''' EntityID: those whose text holds strSearch in one of the fields asked for, and whose type's
    ''' group title is one of lstHeadings. An empty search finds nothing.
    ''' </summary>
    Public Function FindMatches(strSearch As String, bMatchCase As Boolean, bSearchTitles As Boolean, bSearchClauseItems As Boolean,
                                bSearchSuffixes As Boolean, bSearchNotations As Boolean, lstHeadings As List(Of String),
                                Optional ctx As Threading.CancellationToken = Nothing) As Dictionary(Of Guid, Entity)
        ' Only the first index hit for each EntityID is kept, so duplicate hits cannot raise a key
        ' clash when they are added.
        Dim dicMatches As New Dictionary(Of Guid, Entity)
        If String.IsNullOrWhiteSpace(strSearch) Then Return dicMatches
        Dim comparison As StringComparison = If(bMatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        ' This helper is null-safe and uses the comparison chosen above. With case ignored, "pipe"
        ' matches "Pipework"; with case matched, it does not.
        Dim holds As Func(Of String, Boolean) = Function(s) s IsNot Nothing AndAlso s.IndexOf(strSearch, comparison) >= 0
        ' The index returns candidates for the term, and the fields asked for are then checked
        ' again below against the indexed values, not against the entity's own properties.
        For Each doc In New JalriVik.Search.Controllers.SearchController().SearchByTerm(strSearch)
            ' A default token is never cancelled. A cancelled token stops the loop, and the
            ' matches found so far are returned.
            If ctx.IsCancellationRequested Then Exit For
            Dim objEntity As Entity = GetEntityByID(doc.Id)
            Dim strHeading As String = Nothing
            ' A hit is skipped when its entity no longer exists, when it was already matched, when
            ' its type has no group title in the map, or when that title is not in lstHeadings.
            ' The lstHeadings check is case-sensitive.
            If objEntity Is Nothing OrElse dicMatches.ContainsKey(doc.Id) OrElse Not m_dicHeadingOfType.TryGetValue(objEntity.Type, strHeading) OrElse
               Not lstHeadings.Contains(strHeading) Then Continue For
            ' The field tests stop at the first true one. A hit on clause items needs only one
            ' item whose Name or Value holds the search text.
            If (bSearchTitles AndAlso holds(doc.Title)) OrElse (bSearchNotations AndAlso holds(doc.Notation)) OrElse (bSearchSuffixes AndAlso holds(doc.Suffix)) OrElse
               (bSearchClauseItems AndAlso doc.ClauseItems IsNot Nothing AndAlso doc.ClauseItems.Any(Function(i) holds(i.Name) OrElse holds(i.Value))) Then
                dicMatches.Add(doc.Id, objEntity)
            End If
        Next
        Return dicMatches
    End Function

#End Region

End Class
