' Turns the print and report settings held by several shared managers (content, revisions,
' financial summary, page, typographic and styles) into XML and restores them from it.
' GetSaveReportXML builds a Report element that is stored as a snapshot on PrintReport objects and
' also nested inside the PrintOptions document. SavePrintSettings writes that document to the
' loaded Specification, and SavePrintSettingsToDisk writes a file variant carrying Base64 binary
' objects; the two LoadPrintSettings overloads read either one back. Everything depends on the
' shared _loadedSpec, which SetSpec must set first, and on _sharedManager, through which the
' shared routines reach the instance loaders. Loaders fill each manager field by field, use fixed
' fallbacks for missing or unparsable values, and mostly log failures as warnings rather than
' rethrow them.
Imports ElteNex
Imports DorvaBex
Imports QUAVOVEXLogging

''' <summary>
''' Declared Friend, so only code in this assembly can reach it; it keeps its state in shared fields
''' and reaches its instance members through the last constructed instance.
''' </summary>
Friend Class PersistanceManager

#Region "Declarations & Properties"



    ''' <summary>
    ''' The shared save and load routines reach GetSaveReportXML and the instance To... loaders
    ''' through this field, so an instance must have been constructed or Reset called before
    ''' SavePrintSettings runs or a loaded document contains a Report element.
    ''' </summary>
    Private Shared _sharedManager As PersistanceManager

    ''' <summary>
    ''' Spec that every report and settings operation reads and writes; Nothing means no spec is
    ''' loaded, which makes the report methods return Nothing and SavePrintSettings skip
    ''' persistence. It is shared, so it survives new instances and is replaced only by SetSpec or
    ''' cleared by Reset.
    ''' </summary>
    Private Shared _loadedSpec As Specification

    ''' <summary>
    ''' Returns Nothing until the first instance is constructed or Reset runs.
    ''' </summary>
    Shared ReadOnly Property SharedManager() As PersistanceManager
        Get
            Return _sharedManager
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Each construction overwrites the shared instance, so whichever instance was built last
    ''' serves all the shared routines.
    ''' </summary>
    Friend Sub New()
        _sharedManager = Me
    End Sub

    ''' <summary>
    ''' Clears the spec before installing a fresh instance; until SetSpec is called again, every
    ''' report method returns Nothing and settings saves are not stored.
    ''' </summary>
    Friend Shared Sub Reset()
        _loadedSpec = Nothing
        _sharedManager = New PersistanceManager()
    End Sub

    ''' <summary>
    ''' this sets the variable for the loaded spec
    ''' </summary>
    ''' <param name="objSpec"></param>
    ''' <remarks></remarks>
    Friend Sub SetSpec(ByRef objSpec As Specification)
        'set property
        _loadedSpec = objSpec
    End Sub
    ''' <summary>
    ''' returns the list of user set reports
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetListOfUserReportsFromSpec() As PrintReport()
        ' Any failure while reading the spec's reports is logged and ends in the same Nothing
        ' result as having no spec loaded, so a caller cannot tell the two cases apart.
        Try
            ' With no spec loaded the result is Nothing, not an empty array.
            If _loadedSpec Is Nothing Then Return Nothing
            Return _loadedSpec.GetPrintReports
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' this creates a new report based on the users current selections
    ''' </summary>
    ''' <param name="reportTitle">the name of the report</param>
    ''' <returns>if successful the report that was created</returns>
    ''' <remarks></remarks>
    Friend Function CreateCustomReport(reportTitle As String) As PrintReport
        'document must be create before by this manager
        If _loadedSpec Is Nothing Then Return Nothing

        'create new print report
        Dim printReport As PrintReport = PrintReport.CreatePrintReport(_loadedSpec)
        'store title
        printReport.Title = reportTitle
        'store xml (is performed a second time when saved but first time is when it is created so a later compare can detect changes
        printReport.XML = New XDocument(GetSaveReportXML(printReport.Title, True)).ToString
        'save into list manager
        printReport.Add(False, Nothing)
        'save list
        _loadedSpec.SaveListManager.SaveStructure()

        ' The returned report's snapshot was built with checked set to true, the same flag
        ' IsCurrentStateDifferentFrom uses, so that comparison returns False for it until some
        ' manager setting changes.
        Return printReport
    End Function
    ''' <summary>
    ''' this updates a custom report based on the user settings
    ''' for this to trigger a user action requires processing
    ''' </summary>
    ''' <param name="id">the id of the report</param>
    ''' <param name="checked">the value of checked</param>
    ''' <returns>if processed correctly returns the report object</returns>
    ''' <remarks></remarks>
    Friend Function UpdateCustomReport(id As Guid, checked As Boolean) As PrintReport
        'document must be create before by this manager
        If _loadedSpec Is Nothing Then Return Nothing

        'get print report
        Dim printReport As PrintReport = _loadedSpec.GetPrintReportById(id)
        'store xml - this will get the checked value
        printReport.XML = New XDocument(GetSaveReportXML(printReport.Title, checked)).ToString
        'save into list manager
        printReport.Update(Nothing)
        'save list
        _loadedSpec.SaveListManager.SaveStructure()

        ' Unlike UpdateCheckedCustomReport, the whole snapshot was rebuilt from the managers'
        ' current state, so every setting changed since the last save is now stored with the
        ' report along with the new checked value.
        Return printReport
    End Function
    ''' <summary>
    ''' this updates a custom report based on the user settings
    ''' for this to trigger the checked flag does not require processing
    ''' </summary>
    ''' <param name="id">the id of the report</param>
    ''' <param name="checked">the value of checked</param>
    ''' <returns>if processed correctly returns the report object</returns>
    ''' <remarks></remarks>
    Friend Function UpdateCheckedCustomReport(id As Guid, checked As Boolean) As PrintReport
        'document must be create before by this manager
        If _loadedSpec Is Nothing Then Return Nothing

        'get print report
        Dim printReport As PrintReport = _loadedSpec.GetPrintReportById(id)
        'store xml - this will get the checked value
        Dim report As XElement = XElement.Parse(printReport.XML)
        ' Only the checked attribute is rewritten; the rest of the stored snapshot keeps the
        ' settings from its last full save. The value is lower-cased to match the true or false
        ' text GetSaveReportXML writes. The stored XML must carry a checked attribute,
        ' which GetSaveReportXML always writes, or this line throws.
        report.Attribute("checked").Value = checked.ToString.ToLowerInvariant
        ' IsCurrentStateDifferentFrom always builds its fresh snapshot with checked set to true,
        ' so storing false here makes that comparison report a difference even when no other
        ' setting changed.
        printReport.XML = report.ToString


        'save into list manager
        printReport.Update(Nothing)
        'save list
        _loadedSpec.SaveListManager.SaveStructure()

        Return printReport
    End Function

    ''' <summary>
    ''' removes a custom print report
    ''' </summary>
    ''' <param name="report">the report </param>
    ''' <remarks></remarks>
    Friend Sub RemoveCustomReport(report As PrintReport)
        ' With no spec loaded the report is left as it is; otherwise it is removed through the
        ' list manager first and the structure saved afterwards, so the saved structure no longer
        ' lists it.
        If _loadedSpec Is Nothing Then Exit Sub
        'remove from list manager
        report.Remove(Nothing, True, True, True)
        'save list
        _loadedSpec.SaveListManager.SaveStructure()
    End Sub


    ''' <summary>
    ''' Rebuilds the snapshot from the managers' current state with checked forced to true and
    ''' compares it node by node with the stored XML. DeepEquals compares names, attribute values,
    ''' text and child order, so a changed selection GUID, reordered items, or a stored checked
    ''' value of false all count as differences. The stored XML must parse as a document; there is
    ''' no Try here, so a parse failure reaches the caller.
    ''' </summary>
    Friend Function IsCurrentStateDifferentFrom(report As PrintReport) As Boolean
        'load structure
        Dim XCompareToCurrentState As XDocument = XDocument.Parse(report.XML)

        'compare
        Return Not XNode.DeepEquals(New XDocument(GetSaveReportXML(report.Title, True)), XCompareToCurrentState)
    End Function

    ''' <summary>
    ''' Builds the Report element with name and checked attributes, then Content, Revisions and
    ''' FinancialSummary children in that fixed order. The order matters because
    ''' IsCurrentStateDifferentFrom compares child order as well as content. For example,
    ''' SavePrintSettings calls this with Default and False, giving a Report element whose checked
    ''' attribute is false.
    ''' </summary>
    Private Function GetSaveReportXML(reportName As String, Optional isChecked As Boolean = False) As XElement
        'start
        Dim XSavePrintSettings As New XElement("Report",
                                                New XAttribute("name", reportName),
                                                New XAttribute("checked", isChecked),
                                                "")

        'from content manager
        FromContentManager(XSavePrintSettings)
        'from revisions manager
        FromRevisionsManager(XSavePrintSettings)

        FromFinancialSummaryManager(XSavePrintSettings)

        Return XSavePrintSettings
    End Function


#Region "Object Managers"

    ''' <summary>
    ''' Writes the content selections as a Content element. Each of the four sections stores its
    ''' included and subset flags as checked and subset attributes and its selected GUID strings as
    ''' Item children; SubSections stores included type names as Type children; Appendix stores one
    ''' boolean per optional report as element text; PublishType stores the output destination
    ''' enum's name. ToContentManager reads each of these back by the same element name.
    ''' </summary>
    Private Sub FromContentManager(ByRef xSaveElem As XElement)
        Dim contentMgr As ContentManager = ContentManager.SharedManager
        '''content
        Dim xFromContentManager = _
            <Content>
                    <ProjectManagement checked=<%= contentMgr.ProjectManagementIncluded %>
                        subset=<%= contentMgr.ProjectManagementBySelection %>>
                        <%= From strElem As String In contentMgr.ProjectManagementSelectedGUIDs() _
                            Select <Item><%= strElem %></Item> %>

                    </ProjectManagement>
                    <OutlineSpec checked=<%= contentMgr.OutlineSpecIncluded %>
                        subset=<%= contentMgr.OutlineSpecBySelection %>>
                        <%= From strElem As String In contentMgr.OutlineSpecSelectedGUIDs() _
                            Select <Item><%= strElem %></Item> %>
                    </OutlineSpec>
                    <Specification checked=<%= contentMgr.SpecificationIncluded %>
                        subset=<%= contentMgr.SpecificationBySelection %>
                        bySystem=<%= contentMgr.SpecificationOrderedBySystem %>>
                        <%= From strElem As String In contentMgr.SpecifactionSelectedGUIDs() _
                            Select <Item><%= strElem %></Item> %>
                    </Specification>
                    <Schedules checked=<%= contentMgr.SchedulesIncluded %>
                        subset=<%= contentMgr.SchedulesBySelection %>>
                        <%= From strElem As String In contentMgr.SchedulesSelectedGUIDs() _
                            Select <Item><%= strElem %></Item> %>
                    </Schedules>
                    <SubSections hideEmpty=<%= contentMgr.EmptySubsectionsAreHidden %>>
                        <%= From strElem As String In contentMgr.ListOfIncludedSubSections() _
                            Select <Type><%= strElem %></Type> %>
                    </SubSections>
                    <Appendix>
                        <ContractorDesign><%= contentMgr.IncludeContractorsReport %></ContractorDesign>
                        <ExternalRefs><%= contentMgr.IncludeExternalRefrencesReport %></ExternalRefs>
                        <ProjectComments><%= contentMgr.IncludeUserNotesReport %></ProjectComments>
                        <DocsAndDrawings><%= contentMgr.IncludeDocsAndDrawingsReport %></DocsAndDrawings>
                        <Manufacturer><%= contentMgr.IncludeManufacturersReport %></Manufacturer>
                        <SpecialValues><%= contentMgr.IncludeSpecialValuesReport %></SpecialValues>
                        <EmptyValues><%= contentMgr.IncludeEmptyValuesReport %></EmptyValues>
                    </Appendix>
                    <PublishType><%= contentMgr.ReportOutputDestination %></PublishType>
                </Content>

        '''report
        xSaveElem.Add(xFromContentManager)

        'clean up
        contentMgr = Nothing
    End Sub

    ''' <summary>
    ''' Writes the financial summary: the included flag and currency as attributes, each item's own
    ''' XML under Items, then the title with its override flag and the notes with their displayed
    ''' flag.
    ''' </summary>
    Private Sub FromFinancialSummaryManager(ByRef xSaveElem As XElement)
        '''financial summary
        ' Write the Financial Summary data
        Dim financialManager As FinancialSummaryManager = FinancialSummaryManager.SharedManager
        Dim strCurrency As String = financialManager.Currency
        ' An empty currency is written as a single space. ToFinancialSummaryManager assigns the
        ' attribute back unchanged, so a saved empty currency returns as a space, not as an empty
        ' string.
        If strCurrency = "" Then strCurrency = " "

        ' The loader passes every descendant of Items, at any depth, to clsFSItem.Create and keeps
        ' only non-Nothing results, so elements nested inside an item's own XML are also offered
        ' to Create.
        Dim XFSCollection = _
            <FinancialSummary checked=<%= financialManager.IncludeFinancialSummary %>
                    currency=<%= strCurrency %>>

                    <Items>
                        <%= From fsItem As clsFSItem In financialManager.FSItems() _
                            Select fsItem.ToXML() %>
                    </Items>
                    <Title override=<%= financialManager.IsCollectionTitleOverridden %>>
                        <%= financialManager.CollectionTitle %></Title>
                    <Notes displayed=<%= financialManager.ShowNotes %>>
                        <%= financialManager.FSNotes %>
                    </Notes>
                </FinancialSummary>
        xSaveElem.Add(XFSCollection)

        financialManager = Nothing
    End Sub

    ''' <summary>
    ''' Writes the revisions included flag and the label ID of the first revision. First is empty
    ''' when there is no first revision or it has no label; Second is always written empty and
    ''' ToRevisionManager never reads it.
    ''' </summary>
    Private Sub FromRevisionsManager(ByRef xSaveElem As XElement)
        '''revisions
        Dim revisionsManager As RevisonManager = RevisonManager.SharedManager
        ' Starts empty so the First element is still written when no label exists; on load that
        ' empty text is what SetLabelFromID receives.
        Dim strFromRevisionLabelID As String = ""
        'revision label
        If revisionsManager.FirstRevision IsNot Nothing AndAlso revisionsManager.FirstRevision.RevisionLabel IsNot Nothing Then strFromRevisionLabelID = revisionsManager.FirstRevision.RevisionLabel.LabelID.ToString

        Dim xFromRevisionsManager = _
            <Revisions checked=<%= revisionsManager.RevisionsIncluded() %>>
                    <First><%= strFromRevisionLabelID %></First>
                    <Second/>
                </Revisions>

        'report
        xSaveElem.Add(xFromRevisionsManager)
        'clean up
        revisionsManager = Nothing
    End Sub


    ''' <summary>
    ''' Restores the content, revision and financial summary managers from one report's stored XML,
    ''' in that order. Parsing the report XML happens before the Try, so malformed XML throws to the
    ''' caller. ToRevisionManager has no handler of its own, so an exception from it is logged by
    ''' this Catch and ToFinancialSummaryManager is then skipped.
    ''' </summary>
    Friend Sub LoadReport(rpt As PrintReport)
        'from xml
        Dim xLoadReport As XElement = XElement.Parse(rpt.XML)

        'deserialise
        Try
            'this throws errors
            Dim XCheckIDocLoad As XDocument = XDocument.Parse(xLoadReport.ToString)

            'load from doc
            ToContentManager(xLoadReport)
            'load from doc
            ToRevisionManager(xLoadReport)
            'load from doc
            ToFinancialSummaryManager(xLoadReport)

        Catch ex As Exception
            ' Only the message is logged, at warning level; managers updated before the failure
            ' keep their new values, so a partial load is possible.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try

    End Sub
#End Region

#Region "ContentManager"

    ''' <summary>
    ''' Reads every Content setting back into the shared ContentManager by element name, searching
    ''' anywhere below the given element, so same-named elements nested deeper also match. Each
    ''' boolean falls back to a fixed value when its attribute or element is absent or unparsable:
    ''' False for the section and appendix flags, True for hideEmpty.
    ''' </summary>
    Private Sub ToContentManager(xLoadElem As XElement)
        Dim contentMgr As ContentManager = ContentManager.SharedManager

        ' The VB Value and attribute axis extensions on a sequence return the first match's text,
        ' or Nothing when nothing matches. With no ReportTitle element, ReportTitle is therefore
        ' set to Nothing, and every TryParse below fails on Nothing and takes its fallback.
        Try
            ' Write the Report Title data
            AutosDictionary.SetValue("ReportTitle", xLoadElem.Descendants(XName.Get("ReportTitle", "")).Value)

            ''''content
            Dim sectionToChange As String = xLoadElem.Descendants(XName.Get("ProjectManagement", "")).@checked

            ' Passing a property ByRef makes VB copy the parsed result back into it after the
            ' call. TryParse accepts true or false in any letter case, so the lower-case text the
            ' saver writes parses.
            If Not Boolean.TryParse(sectionToChange, contentMgr.ProjectManagementIncluded) Then
                contentMgr.ProjectManagementIncluded = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("ProjectManagement", "")).@subset
            If Not Boolean.TryParse(sectionToChange, contentMgr.ProjectManagementBySelection) Then
                contentMgr.ProjectManagementBySelection = False
            End If
            ' The list is replaced rather than cleared, so GUIDs from an earlier load never carry
            ' over; a missing section leaves the list empty.
            contentMgr.ProjectManagementSelectedGUIDs = New List(Of String)
            ' Descendants on a sequence walks the descendants of every matching element, while the
            ' attribute reads above use only the first match.
            For Each xGUID As XElement In xLoadElem.Descendants(XName.Get("ProjectManagement", "")).Descendants()
                contentMgr.ProjectManagementSelectedGUIDs.Add(xGUID.Value)
            Next
            sectionToChange = xLoadElem.Descendants(XName.Get("OutlineSpec", "")).@checked
            If Not Boolean.TryParse(sectionToChange, contentMgr.OutlineSpecIncluded) Then
                contentMgr.OutlineSpecIncluded = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("OutlineSpec", "")).@subset
            If Not Boolean.TryParse(sectionToChange, contentMgr.OutlineSpecBySelection) Then
                contentMgr.OutlineSpecBySelection = False
            End If
            contentMgr.OutlineSpecSelectedGUIDs = New List(Of String)
            For Each xGUID As XElement In xLoadElem.Descendants(XName.Get("OutlineSpec", "")).Descendants()
                contentMgr.OutlineSpecSelectedGUIDs.Add(xGUID.Value)
            Next
            sectionToChange = xLoadElem.Descendants(XName.Get("Specification", "")).@checked
            If Not Boolean.TryParse(sectionToChange, contentMgr.SpecificationIncluded) Then
                contentMgr.SpecificationIncluded = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("Specification", "")).@subset
            If Not Boolean.TryParse(sectionToChange, contentMgr.SpecificationBySelection) Then
                contentMgr.SpecificationBySelection = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("Specification", "")).@bySystem
            If Not Boolean.TryParse(sectionToChange, contentMgr.SpecificationOrderedBySystem) Then
                contentMgr.SpecificationOrderedBySystem = False
            End If
            contentMgr.SpecifactionSelectedGUIDs = New List(Of String)
            For Each xGUID As XElement In xLoadElem.Descendants(XName.Get("Specification", "")).Descendants()
                contentMgr.SpecifactionSelectedGUIDs.Add(xGUID.Value)
            Next
            sectionToChange = xLoadElem.Descendants(XName.Get("Schedules", "")).@checked
            If Not Boolean.TryParse(sectionToChange, contentMgr.SchedulesIncluded) Then
                contentMgr.SchedulesIncluded = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("Schedules", "")).@subset
            If Not Boolean.TryParse(sectionToChange, contentMgr.SchedulesBySelection) Then
                contentMgr.SchedulesBySelection = False
            End If
            contentMgr.SchedulesSelectedGUIDs = New List(Of String)
            For Each xGUID As XElement In xLoadElem.Descendants(XName.Get("Schedules", "")).Descendants()
                contentMgr.SchedulesSelectedGUIDs.Add(xGUID.Value)
            Next

            ' Unlike the section flags, an unreadable hideEmpty falls back to True, so XML saved
            ' without it hides empty subsections.
            sectionToChange = xLoadElem.Descendants(XName.Get("SubSections", "")).@hideEmpty
            If Not Boolean.TryParse(sectionToChange, contentMgr.EmptySubsectionsAreHidden) Then
                contentMgr.EmptySubsectionsAreHidden = True
            End If

            ' Replaced for the same reason as the GUID lists; each Type child adds one included
            ' subsection name.
            contentMgr.ListOfIncludedSubSections = New List(Of String)
            For Each xSubSection As XElement In xLoadElem.Descendants(XName.Get("SubSections", "")).Descendants()
                contentMgr.ListOfIncludedSubSections.Add(xSubSection.Value)
            Next

            ' Appendix flags are element text rather than attributes, and each one falls back to
            ' False.
            sectionToChange = xLoadElem.Descendants(XName.Get("ContractorDesign", "")).Value
            If Not Boolean.TryParse(sectionToChange, contentMgr.IncludeContractorsReport) Then
                contentMgr.IncludeContractorsReport = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("ExternalRefs", "")).Value
            If Not Boolean.TryParse(sectionToChange, contentMgr.IncludeExternalRefrencesReport) Then
                contentMgr.IncludeExternalRefrencesReport = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("ProjectComments", "")).Value
            If Not Boolean.TryParse(sectionToChange, contentMgr.IncludeUserNotesReport) Then
                contentMgr.IncludeUserNotesReport = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("DocsAndDrawings", "")).Value
            If Not Boolean.TryParse(sectionToChange, contentMgr.IncludeDocsAndDrawingsReport) Then
                contentMgr.IncludeDocsAndDrawingsReport = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("Manufacturer", "")).Value
            If Not Boolean.TryParse(sectionToChange, contentMgr.IncludeManufacturersReport) Then
                contentMgr.IncludeManufacturersReport = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("SpecialValues", "")).Value
            If Not Boolean.TryParse(sectionToChange, contentMgr.IncludeSpecialValuesReport) Then
                contentMgr.IncludeSpecialValuesReport = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("EmptyValues", "")).Value
            If Not Boolean.TryParse(sectionToChange, contentMgr.IncludeEmptyValuesReport) Then
                contentMgr.IncludeEmptyValuesReport = False
            End If
            sectionToChange = xLoadElem.Descendants(XName.Get("PublishType", "")).Value
            ' Matches the enum names the saver writes. Select Case on strings is case sensitive
            ' here, so any other text, including Nothing from a missing element, selects PDF.
            Select Case sectionToChange
                Case "PDF"
                    contentMgr.ReportOutputDestination = ContentManager.OutputDestination.PDF
                Case "Paper"
                    contentMgr.ReportOutputDestination = ContentManager.OutputDestination.Paper
                Case "Screen"
                    contentMgr.ReportOutputDestination = ContentManager.OutputDestination.Screen
                Case Else
                    'default
                    contentMgr.ReportOutputDestination = ContentManager.OutputDestination.PDF
            End Select
        Catch ex As Exception
            ' A failure partway leaves the earlier fields set and the later ones at their previous
            ' values; it is logged here instead of reaching LoadReport.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try
        contentMgr = Nothing
    End Sub
#End Region

#Region "FinancialSummary"

    ''' <summary>
    ''' Reloads the financial summary from the first FinancialSummary element found. The item list
    ''' is cleared before any other field is read, so if a later read fails the manager holds no
    ''' items while its other fields keep their previous values.
    ''' </summary>
    Private Sub ToFinancialSummaryManager(xLoadElem As XElement)

        'get financial summary element
        Dim financialSummaryElement As XElement = xLoadElem.Descendants(XName.Get("FinancialSummary", "")).FirstOrDefault

        Dim financialManager As FinancialSummaryManager = FinancialSummaryManager.SharedManager
        ' Load the Financial Summary data
        Try
            Dim strWhichChecked As String
            'need to reset the item collection
            financialManager.FSItems = New List(Of clsFSItem)

            financialManager.Currency = financialSummaryElement.@currency

            strWhichChecked = financialSummaryElement.@checked
            If Not Boolean.TryParse(strWhichChecked, financialManager.IncludeFinancialSummary) Then
                financialManager.IncludeFinancialSummary = False
            End If
            strWhichChecked = financialSummaryElement.Descendants(XName.Get("Title", "")).@override
            If Not Boolean.TryParse(strWhichChecked, financialManager.IsCollectionTitleOverridden) Then
                financialManager.IsCollectionTitleOverridden = False
            End If

            ' Descendants searches the whole FinancialSummary subtree, including the item XML
            ' under Items, and Value takes the first match in document order.
            financialManager.CollectionTitle = financialSummaryElement.Descendants(XName.Get("Title", "")).Value
            strWhichChecked = financialSummaryElement.Descendants(XName.Get("Notes", "")).@displayed
            If Not Boolean.TryParse(strWhichChecked, financialManager.ShowNotes) Then
                financialManager.ShowNotes = False
            End If

            financialManager.FSNotes = financialSummaryElement.Descendants(XName.Get("Notes", "")).Value

            'need the default object names
            Dim fsItem As clsFSItem = Nothing
            'now the income items
            For Each fsItemElem As XElement In financialSummaryElement.Descendants(XName.Get("Items", "")).Descendants()
                ' Each descendant of Items, at any depth, is passed to Create; only non-Nothing
                ' results are added, each with -1 as the AddFSItem second argument.
                fsItem = clsFSItem.Create(fsItemElem)

                If fsItem IsNot Nothing Then
                    financialManager.AddFSItem(fsItem, -1)
                    fsItem = Nothing
                End If
            Next

        Catch ex1 As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex1.Message)
        End Try
        financialManager = Nothing
    End Sub
#End Region

#Region "Reports"

    ''' <summary>
    ''' Restores the revisions flag and the first revision label from the first Revisions element.
    ''' There is no Try here, so any failure reaches the caller's handler, which is LoadReport's or
    ''' that of a LoadPrintSettings overload. SetLabelFromID receives empty text when First is
    ''' empty, and Nothing when First is absent.
    ''' </summary>
    Private Sub ToRevisionManager(xLoadElem As XElement)
        Dim revisionElement As XElement = xLoadElem.Descendants(XName.Get("Revisions", "")).FirstOrDefault

        Dim revisionsManager As RevisonManager = RevisonManager.SharedManager
        'reports schedules
        Dim sectionToChange As String = revisionElement.@checked
        If Not Boolean.TryParse(sectionToChange, revisionsManager.RevisionsIncluded) Then
            revisionsManager.RevisionsIncluded = False
        End If
        revisionsManager.SetLabelFromID(revisionElement.Elements(XName.Get("First", "")).Value, True)
        revisionsManager = Nothing
    End Sub
#End Region


#Region "SaveReadSettings"

    ''' <summary>
    ''' This routine saves the current print options to the print setting node
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub SavePrintSettings()
        ' Builds PrintOptions in a fixed order: Typographic, the page-related elements, Styles,
        ' then a Report named Default with checked false taken from the current manager state. The
        ' parse inside the Try only confirms the text is well formed. The spec is updated and its
        ' structure saved only when a spec is loaded; otherwise the built XML is discarded.
        Dim XSavePrintSettings As New XElement("PrintOptions",
                                                "")
        'save typographic settings
        FromTypographicManager(XSavePrintSettings)
        'save paper settings
        FromPageManager(XSavePrintSettings)

        FromStylesManager(XSavePrintSettings)

        ' GetSaveReportXML is an instance member, so this needs _sharedManager to be set and runs
        ' outside the Try, meaning a failure here reaches the caller.
        XSavePrintSettings.Add(_sharedManager.GetSaveReportXML("Default", False))

        Try

            'this throws errors
            Dim XCheckIDocLoad As XDocument = XDocument.Parse(XSavePrintSettings.ToString)

            'save document
            If _loadedSpec IsNot Nothing Then
                ' The whole document is stored as text on the spec; the parameterless
                ' LoadPrintSettings parses it back from there.
                _loadedSpec.PrintSettings = XSavePrintSettings.ToString()

                ' The inner Try keeps a failure in Update or SaveStructure separate from an XML
                ' failure; the PrintSettings text has already been assigned to the spec by then.
                Try
                    _loadedSpec.Update(Nothing, SaveListItemType.Update)
                    _loadedSpec.SaveListManager.SaveStructure()
                Catch ex As Exception
                    Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
                End Try
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' this writes the style settings to the passed xml element
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub FromStylesManager(ByRef xSaveElem As XElement)
        ' Wraps whatever SaveStylesheet returns in a Styles element; the embedded Nothing adds no
        ' content. ToStylesManager ignores Styles and searches for a DocumentStyles element
        ' anywhere, so a round trip restores styles only when SaveStylesheet's output contains
        ' one.
        Dim xFromStylesManager =
            <Styles>
                    <%= Nothing %>
                </Styles>

        'get style manager
        Dim styleManager As StylesManager = StylesManager.SharedManager

        xFromStylesManager.Add(styleManager.SaveStylesheet())

        'clean up
        styleManager = Nothing

        xSaveElem.Add(xFromStylesManager)
    End Sub

    ''' <summary>
    ''' this writes the paper setup options to the passed xml element
    ''' </summary>
    ''' <param name="xSaveElem"></param>
    ''' <remarks></remarks>
    Private Shared Sub FromPageManager(ByRef xSaveElem As XElement)
        ' Writes clause display options, page size and orientation, cash columns, margins, the
        ' section page-break flag and the table-of-contents flag as separate children of the
        ' passed element. Most clause values come from the shared ContentManager and
        ' RevisonManager rather than PageManager. CrossReferences is written as the enum's integer
        ' value, matching the Integer.TryParse in ToPageManager.
        Dim pageMgr As PageManager = PageManager.SharedManager
        ''''page options

        '''clauses
        Dim xFromPageManager = _
            <Clauses>
                    <ShowRevisionsInline><%= RevisonManager.SharedManager.ShowClauseDetailsInline %></ShowRevisionsInline>
                    <BlankInserts show=<%= ContentManager.SharedManager.ShowBlankInserts %>>
                        <%= ContentManager.SharedManager.BlankInsertsDisplayText %>
                    </BlankInserts>
                    <DescriptionInMainSpec show=<%= ContentManager.SharedManager.ShowDescriptionKeywordInSpecification %>/>
                    <RelationalKeywords show=<%= ContentManager.SharedManager.PrintRelationalKeywords %>/>
                    <ClauseNumbers show=<%= ContentManager.SharedManager.ShowClauseNumbers %>/>
                    <CrossReferences show=<%= CInt(ContentManager.SharedManager.PrintCrossReferences) %>/>
                    <RepeatSharedClauses>
                        <%= ContentManager.SharedManager.RepeatSharedClauses %></RepeatSharedClauses>
                </Clauses>
        xSaveElem.Add(xFromPageManager)

        '' page options
        Dim XPageOptions = _
        <PageOptions isPortrait=<%= pageMgr.IsPagePortraitOrientation %>><%= pageMgr.PagePaperSize.ToString %></PageOptions>
        ' The PageOptions text is the paper size enum's name; ToPageManager matches only A3, A4
        ' and A5, and any other name reloads as A4.
        xSaveElem.Add(XPageOptions)
        ' Each title's number is its own position in the list, so identical titles still
        ' save distinct numbers and reload into their own columns.
        Dim XCashColumns = _
        <CashColumns show=<%= pageMgr.ShowCashColumns %>
                number=<%= pageMgr.NumberOfCashColumns %>
                width=<%= pageMgr.WidthOfCashColumnInCM %>>
                <%= pageMgr.CashColumnTitles.Select(Function(strTitle As String, i As Integer) _
                    <ccTitle number=<%= i %>><%= strTitle %></ccTitle>) %>
            </CashColumns>
        ' The column count is saved separately from the titles. On load the count comes from the
        ' number attribute, and each title is placed by its ccTitle number.
        xSaveElem.Add(XCashColumns)
        ' Margins are written in centimetres as the manager holds them; any that cannot be read
        ' back fall back to 2.5 for top and 2.0 for the other sides.
        Dim xFromPaperSetup = _
           <Margins>
                   <Top><%= pageMgr.MarginInCM_Top %></Top>
                   <Bottom><%= pageMgr.MarginInCM_Bottom %></Bottom>
                   <Left><%= pageMgr.MarginInCM_Left %></Left>
                   <Right><%= pageMgr.MarginInCM_Right %></Right>
               </Margins>
        xSaveElem.Add(xFromPaperSetup)
        ' Both flags are plain element text, and ToPageManager falls back to True for each when it
        ' is missing or unreadable.
        xSaveElem.Add(<SectionsOnNewPages><%= pageMgr.StartSectionsOnNewPage %></SectionsOnNewPages>)
        xSaveElem.Add(<TOC><%= ContentManager.SharedManager.ShowTableOfContents %></TOC>)
    End Sub


    ''' <summary>
    ''' this writes the typographic settings to the passed xml element
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub FromTypographicManager(ByRef xSaveElem As XElement)
        ' Wraps the header and footer element and the separator pages in a Typographic element;
        ' the embedded Nothing adds no content.
        Dim xFromTypographicManager =
            <Typographic>
                    <%= Nothing %>
                </Typographic>

        'get instance
        Dim typoManager As TypographicManager = TypographicManager.SharedManager

        ' Write the HeaderFooter data
        xFromTypographicManager.Add(typoManager.HeaderFooterXElement)
        ' The separator pages are added by parsing their text form, so whatever SeperatorPages
        ' holds must print as a single well-formed element or this throws before the settings are
        ' saved.
        xFromTypographicManager.Add(XElement.Parse(typoManager.SeperatorPages.ToString))

        typoManager = Nothing
        xSaveElem.Add(xFromTypographicManager)
    End Sub

    ''' <summary>
    ''' This routine saves the binary elements
    ''' </summary>
    ''' <param name="xSaveElem"></param>
    ''' <remarks></remarks>
    Private Shared Sub FromObjectStore(ByRef xSaveElem As XElement)
        ' Embeds each object store item of the publishing manager's spec as a BinObj element with
        ' id, title and original file name attributes and its bytes as Base64 text. Items are read
        ' from that spec, while ToObjectStore writes imported items into _loadedSpec.
        Dim XBinObjs =
            <BinObjects>
                    <%= Nothing %>
                </BinObjects>

        Dim strBase64Data As String
        For Each objectStoreItem As ObjectStore In PublishingManager.SharedManager.Spec.GetAllObjectStoreItemsDB()
            ' Base64 keeps arbitrary bytes valid as XML text, and ToObjectStore decodes it back.
            ' This runs before the Try in SavePrintSettingsToDisk, so an exception here, such as
            ' Nothing content, reaches that method's caller.
            strBase64Data = Convert.ToBase64String(objectStoreItem.Content)
            XBinObjs.Add(<BinObj
                                 id=<%= objectStoreItem.ObjectID %>
                                 title=<%= objectStoreItem.Title %>
                                 originalFileName=<%= objectStoreItem.OriginalFileName %>>
                                 <%= strBase64Data %>
                             </BinObj>)
        Next

        xSaveElem.Add(XBinObjs)
    End Sub

    ''' <summary>
    ''' Writes a file version of the print options with the same Typographic, page and Styles
    ''' content as SavePrintSettings plus BinObjects but no Report element. Loading such a file with
    ''' LoadPrintSettings therefore finds no Report and leaves the content, revision and financial
    ''' summary settings unchanged.
    ''' </summary>
    Friend Shared Sub SavePrintSettingsToDisk(ByVal strFilePath As String)
        'start
        Dim XSavePrintSettings As New XElement("PrintOptions",
                                                "")


        'save typographic settings
        FromTypographicManager(XSavePrintSettings)
        'save paper settings
        FromPageManager(XSavePrintSettings)

        FromStylesManager(XSavePrintSettings)

        FromObjectStore(XSavePrintSettings)

        ' Only the well-formedness check and the file write are guarded; a bad path or write error
        ' is logged as a warning rather than thrown.
        Try

            'this throws errors
            Dim XCheckIDocLoad As XDocument = XDocument.Parse(XSavePrintSettings.ToString)

            'save document
            XSavePrintSettings.Save(strFilePath)

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the print options from the loadedSpec or the user defaults
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub LoadPrintSettings()
        'check if we are dealing with a loaded spec
        If _loadedSpec IsNot Nothing AndAlso _loadedSpec.PrintSettings <> "" Then
            'from xml
            Try
                ' Runs only when a spec is loaded and its print settings text is not empty;
                ' otherwise every manager keeps its current values. Logo paths are rewritten first
                ' so that the header and footer data loaded afterwards already carries the new
                ' paths, then page, typographic, styles and binary objects load, and finally the
                ' Report element if there is one.
                Dim XPrintSettings As XDocument = XDocument.Parse(_loadedSpec.PrintSettings)

                'patch about the logo settings
                UpdatePrintLogoSettings(XPrintSettings)

                'load from doc
                ToPageManager(XPrintSettings.Root)

                'load from doc
                ToTypographicManager(XPrintSettings.Root)

                'load from doc
                ToStylesManager(XPrintSettings.Root)

                ' Imports binary objects into _loadedSpec, which is known to be set on this path.
                ToObjectStore(XPrintSettings.Root)

                ' Documents written by SavePrintSettings contain one Report element; its first
                ' occurrence feeds the three instance loaders through _sharedManager, and files
                ' written by SavePrintSettingsToDisk skip this step.
                If XPrintSettings.Descendants(XName.Get("Report", "")).Any Then
                    _sharedManager.ToContentManager(XPrintSettings.Descendants(XName.Get("Report", "")).First)
                    _sharedManager.ToRevisionManager(XPrintSettings.Descendants(XName.Get("Report", "")).First)
                    _sharedManager.ToFinancialSummaryManager(XPrintSettings.Descendants(XName.Get("Report", "")).First)
                End If

            Catch ex As Exception
                ' Any failure skips the remaining steps, and the steps already done keep their
                ' effects on the managers.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads print options from a file in the same order as the spec overload. The file must exist
    ''' and hold well-formed XML, or Load throws and the failure is logged before any manager is
    ''' touched.
    ''' </summary>
    Friend Shared Sub LoadPrintSettings(strFileName As String)
        'from xml
        Try
            Dim XPrintSettings As XDocument = XDocument.Load(strFileName)

            'patch about the logo settings
            UpdatePrintLogoSettings(XPrintSettings)

            'load from doc
            ToPageManager(XPrintSettings.Root)

            'load from doc
            ToTypographicManager(XPrintSettings.Root)

            ToStylesManager(XPrintSettings.Root)

            ToObjectStore(XPrintSettings.Root)

            If XPrintSettings.Descendants(XName.Get("Report", "")).Any Then
                _sharedManager.ToContentManager(XPrintSettings.Descendants(XName.Get("Report", "")).First)
                _sharedManager.ToRevisionManager(XPrintSettings.Descendants(XName.Get("Report", "")).First)
                _sharedManager.ToFinancialSummaryManager(XPrintSettings.Descendants(XName.Get("Report", "")).First)
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the first DocumentStyles element found anywhere in the document, or Nothing when
    ''' there is none, to LoadStylesheet.
    ''' </summary>
    Private Shared Sub ToStylesManager(xLoadElem As XElement)
        StylesManager.SharedManager.LoadStylesheet(xLoadElem.Descendants(XName.Get("DocumentStyles", "")).FirstOrDefault)
    End Sub


    ''' <summary>
    ''' Restores page and clause display options, reading each value by element name anywhere below
    ''' the root. Each value has a fixed fallback for missing or unparsable input: True for most
    ''' display flags, A4 for paper size, one cash column 1.5 cm wide, and margins of 2.5 cm top and
    ''' 2.0 cm elsewhere. After the Try, numeric fields still at -1 get those same defaults.
    ''' </summary>
    Private Shared Sub ToPageManager(xLoadElem As XElement)
        Dim pageMgr As PageManager = PageManager.SharedManager
        Try
            ' Inline revision details are shown when the element is missing or unreadable.
            Dim tempValue As String = xLoadElem.Descendants(XName.Get("ShowRevisionsInline", "")).Value
            If Not Boolean.TryParse(tempValue, RevisonManager.SharedManager.ShowClauseDetailsInline) Then
                RevisonManager.SharedManager.ShowClauseDetailsInline = True
            End If
            Dim contentMgr As ContentManager = ContentManager.SharedManager
            Dim strChecked As String = xLoadElem.Descendants(XName.Get("BlankInserts", "")).@show
            If Not Boolean.TryParse(strChecked, contentMgr.ShowBlankInserts) Then
                'ensure that we set this if issue with reading
                contentMgr.ShowBlankInserts = True
            End If
            contentMgr.BlankInsertsDisplayText = xLoadElem.Descendants(XName.Get("BlankInserts", "")).Value
            strChecked = xLoadElem.Descendants(XName.Get("DescriptionInMainSpec", "")).@show
            If Not Boolean.TryParse(strChecked, contentMgr.ShowDescriptionKeywordInSpecification) Then
                'ensure that we set this if issue with reading
                contentMgr.ShowDescriptionKeywordInSpecification = True
            End If
            ' Relational keywords are printed when the element is absent or its show attribute
            ' cannot be read.
            If xLoadElem.Descendants(XName.Get("RelationalKeywords", "")).FirstOrDefault IsNot Nothing Then
                strChecked = xLoadElem.Descendants(XName.Get("RelationalKeywords", "")).@show
                If Not Boolean.TryParse(strChecked, contentMgr.PrintRelationalKeywords) Then
                    'ensure that we set this if issue with reading
                    contentMgr.PrintRelationalKeywords = True
                End If
            Else
                contentMgr.PrintRelationalKeywords = True
            End If
            strChecked = xLoadElem.Descendants(XName.Get("ClauseNumbers", "")).@show
            If Not Boolean.TryParse(strChecked, contentMgr.ShowClauseNumbers) Then
                'ensure that we set this if issue with reading
                contentMgr.ShowClauseNumbers = True
            End If
            ' A missing element gives Nothing and so False. Text that CBool cannot convert throws,
            ' and the Catch below then skips every later setting in this method.
            Dim bRepeatSharedClauses As Boolean = If(xLoadElem.Descendants(XName.Get("RepeatSharedClauses", "")).Value Is Nothing, False, CBool(xLoadElem.Descendants(XName.Get("RepeatSharedClauses", "")).Value))
            If bRepeatSharedClauses Then
                ContentManager.SharedManager.RepeatSharedClauses = True
            Else
                ContentManager.SharedManager.RepeatSharedClauses = False
            End If
            Dim strValue As String
            If xLoadElem.Descendants(XName.Get("CrossReferences", "")).FirstOrDefault IsNot Nothing Then
                strValue = xLoadElem.Descendants(XName.Get("CrossReferences", "")).@show
                ' The saver writes the enum as an integer, so this parse reads it back directly;
                ' anything unreadable, or a missing element, falls back to the Show status.
                If Not Integer.TryParse(strValue, contentMgr.PrintCrossReferences) Then
                    'ensure that we set this if issue with reading
                    contentMgr.PrintCrossReferences = ContentManager.DisplayCrossReferenceStatus.Show
                End If
            Else
                contentMgr.PrintCrossReferences = ContentManager.DisplayCrossReferenceStatus.Show
            End If

            contentMgr = Nothing

            strChecked = xLoadElem.Descendants(XName.Get("PageOptions", "")).@isPortrait
            'set portrait orientation
            If Not Boolean.TryParse(strChecked, pageMgr.IsPagePortraitOrientation) Then
                pageMgr.IsPagePortraitOrientation = True
            End If
            strValue = xLoadElem.Descendants(XName.Get("PageOptions", "")).Value
            ' Case sensitive: only the exact text A3, A4 or A5 selects that size, and anything
            ' else, including a missing element, gives A4.
            Select Case strValue
                Case "A3"
                    pageMgr.PagePaperSize = PageManager.QUAVOVEXRecognisedPageSizes.A3
                Case "A4"
                    pageMgr.PagePaperSize = PageManager.QUAVOVEXRecognisedPageSizes.A4
                Case "A5"
                    pageMgr.PagePaperSize = PageManager.QUAVOVEXRecognisedPageSizes.A5
                Case Else
                    pageMgr.PagePaperSize = PageManager.QUAVOVEXRecognisedPageSizes.A4
            End Select


            ' Cash columns fall back to hidden, one column and 1.5 cm wide.
            strChecked = xLoadElem.Descendants(XName.Get("CashColumns", "")).@show
            If Not Boolean.TryParse(strChecked, pageMgr.ShowCashColumns) Then
                pageMgr.ShowCashColumns = False
            End If
            strValue = xLoadElem.Descendants(XName.Get("CashColumns", "")).@number
            If Not Integer.TryParse(strValue, pageMgr.NumberOfCashColumns) Then
                pageMgr.NumberOfCashColumns = 1
            End If
            strValue = xLoadElem.Descendants(XName.Get("CashColumns", "")).@width
            If Not Double.TryParse(strValue, pageMgr.WidthOfCashColumnInCM) Then
                pageMgr.WidthOfCashColumnInCM = 1.5
            End If
            'now deal with titles
            For Each elem As XElement In xLoadElem.Descendants(XName.Get("CashColumns", "")).Descendants()
                ' Each ccTitle number is the index it was saved at, so titles return to the same
                ' columns. CInt throws on a missing or non-numeric number, which the Catch logs,
                ' and the margins and later settings are then skipped.
                pageMgr.SetCashColumnTitle(CInt(elem.@number), elem.Value)
            Next

            ' Elements takes only direct children of each Margins element; top falls back to 2.5
            ' cm and the other sides to 2.0 cm.
            strValue = xLoadElem.Descendants(XName.Get("Margins", "")).Elements(XName.Get("Top", "")).Value
            If Not Double.TryParse(strValue, pageMgr.MarginInCM_Top) Then
                pageMgr.MarginInCM_Top = 2.5
            End If
            strValue = xLoadElem.Descendants(XName.Get("Margins", "")).Elements(XName.Get("Bottom", "")).Value
            If Not Double.TryParse(strValue, pageMgr.MarginInCM_Bottom) Then
                pageMgr.MarginInCM_Bottom = 2.0
            End If
            strValue = xLoadElem.Descendants(XName.Get("Margins", "")).Elements(XName.Get("Left", "")).Value
            If Not Double.TryParse(strValue, pageMgr.MarginInCM_Left) Then
                pageMgr.MarginInCM_Left = 2.0
            End If
            strValue = xLoadElem.Descendants(XName.Get("Margins", "")).Elements(XName.Get("Right", "")).Value
            If Not Double.TryParse(strValue, pageMgr.MarginInCM_Right) Then
                pageMgr.MarginInCM_Right = 2.0
            End If
            ' Both this flag and the table-of-contents flag below fall back to True.
            strChecked = xLoadElem.Descendants(XName.Get("SectionsOnNewPages", "")).Value
            If Not Boolean.TryParse(strChecked, pageMgr.StartSectionsOnNewPage) Then
                'ensure that we set this if issue with reading
                pageMgr.StartSectionsOnNewPage = True
            End If
            strChecked = xLoadElem.Descendants(XName.Get("TOC", "")).Value
            If Not Boolean.TryParse(strChecked, ContentManager.SharedManager.ShowTableOfContents) Then
                'ensure that we set this if issue with reading
                ContentManager.SharedManager.ShowTableOfContents = True
            End If
        Catch ex As Exception
            ' Logged, not rethrown; fields not yet reached keep their previous values, apart from
            ' the numeric ones reset below.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try
        'set defaults if required
        If pageMgr.NumberOfCashColumns = -1 Then pageMgr.NumberOfCashColumns = 1
        ' As with the cash column count just above, a width or margin still at -1 after loading is
        ' taken as unset and given the same default the parse fallbacks use, for example when the
        ' Try stopped before reaching it.
        If pageMgr.WidthOfCashColumnInCM = -1 Then pageMgr.WidthOfCashColumnInCM = 1.5
        If pageMgr.MarginInCM_Top = -1 Then pageMgr.MarginInCM_Top = 2.5
        If pageMgr.MarginInCM_Bottom = -1 Then pageMgr.MarginInCM_Bottom = 2.0
        If pageMgr.MarginInCM_Left = -1 Then pageMgr.MarginInCM_Left = 2.0
        If pageMgr.MarginInCM_Right = -1 Then pageMgr.MarginInCM_Right = 2.0

        pageMgr = Nothing
    End Sub

    ''' <summary>
    ''' This routine raises an error, if the load
    ''' from the document fails...
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub ToTypographicManager(xLoadElem As XElement)
        ' Each part is replaced only when its element exists, so a document without HeaderFooters
        ' or Pages leaves that part of the manager unchanged. The Pages element is reparsed from
        ' its text into a new standalone XDocument. With no Try here, failures go to the calling
        ' loader's handler.
        Dim typoManager As TypographicManager = TypographicManager.SharedManager

        ' Load the HeaderFooter data
        If xLoadElem.Descendants(XName.Get("HeaderFooters", "")).Any Then typoManager.HeaderFooterXElement = xLoadElem.Descendants(XName.Get("HeaderFooters", "")).First
        If xLoadElem.Descendants(XName.Get("Pages", "")).Any Then typoManager.SeperatorPages = XDocument.Parse(xLoadElem.Descendants(XName.Get("Pages", "")).FirstOrDefault.ToString)

        typoManager = Nothing
    End Sub

    ''' <summary>
    ''' this updates the Binary objects
    ''' </summary>
    ''' <param name="xLoadElem"></param>
    ''' <remarks></remarks>
    Private Shared Sub ToObjectStore(xLoadElem As XElement)
        ' Imports each BinObj into _loadedSpec. An id that parses as a Guid either updates the
        ' existing object store with that id or creates one with it, and then title, original file
        ' name and decoded content are overwritten. Unparsable ids are logged at information level
        ' and skipped.
        Dim tmpObjectStore As ObjectStore
        Dim objectID As Guid
        Dim blnIsNew As Boolean
        For Each xObjectStore As XElement In xLoadElem.Descendants("BinObj")

            If Not Guid.TryParse(xObjectStore.@id, objectID) Then
                Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Loading Print stylesheet problem with re importing image")
                Continue For
            End If
            ' Reset on every pass so that an item found in the database is not treated as new
            ' after an earlier new one.
            blnIsNew = False

            tmpObjectStore = _loadedSpec.GetObjectStoreByID(objectID)
            'check if it exists
            If tmpObjectStore Is Nothing Then
                blnIsNew = True
                'create new
                tmpObjectStore = ObjectStore.CreateObjectStore(_loadedSpec)
                'set objectID
                tmpObjectStore.ObjectID = objectID
            End If
            'set details
            tmpObjectStore.Title = xObjectStore.Attribute("title").Value
            ' The title is read through Attribute(...).Value, so a missing title attribute throws
            ' and ends the loop before the final SaveStructure; a missing originalFileName only
            ' gives Nothing.
            tmpObjectStore.OriginalFileName = xObjectStore.@originalFileName
            ' FromBase64String ignores whitespace in the text and throws on anything else that is
            ' not Base64, which also ends the loop.
            tmpObjectStore.Content = Convert.FromBase64String(xObjectStore.Value)

            ' New items are inserted and existing ones updated, so importing the same ids again
            ' replaces their content rather than adding duplicates.
            If blnIsNew Then
                'insert into database
                tmpObjectStore.Add(False, Nothing)
            Else
                'update in database
                tmpObjectStore.Update(Nothing)
            End If

        Next
        ' Saves the structure through the publishing manager's spec after the loop, even when no
        ' BinObj elements were found.
        PublishingManager.SharedManager.Spec.SaveListManager.SaveStructure()

    End Sub

    ''' <summary>
    ''' will consider if we need to change img src from templates to local path
    ''' </summary>
    ''' <param name="XPrintSettings"></param>
    ''' <remarks></remarks>
    Private Shared Sub UpdatePrintLogoSettings(ByRef XPrintSettings As XDocument)
        'now we have added new images to the user path
        Dim imageFileName As String
        For Each xElem As XElement In XPrintSettings.Descendants
            'check additional settings stored in print
            If xElem.Name = "HFImg" AndAlso xElem.Attribute("src") IsNot Nothing Then

                'get src attribute
                Dim xValue As String = xElem.Attribute("src").Value
                'get file name only
                imageFileName = xValue.Substring(xValue.LastIndexOf("/"))

                'set attribue to user templates path as these values were depricated
                Dim strPath As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
                ' Only backslashes and spaces are converted; any other characters in the path are
                ' written as they are.
                strPath = strPath.Replace("\", "/")
                strPath = strPath.Replace(" ", "%20")

                'set into src attribute
                xElem.Attribute("src").Value = String.Format("{0}{1}{2}", "file:///", strPath, imageFileName)

            End If
        Next
    End Sub

#End Region

End Class
