' Builds an Excel content index of office masters, office values and user notes from the online
' service, then saves and opens it. OMContentIndexManager.Export drives one run. It turns the
' items the office master cache reports after a refresh into validation wrappers, builds the
' generator objects, and converts their data into row lists in a fixed order. It then hands the
' three lists to OfficeMasterFileHelper to fill one worksheet each. Office masters must be
' converted before office values, because office values with no clause reference are resolved
' against that list. Progress text goes to a shared BackgroundWorker through the shared
' ReportProgress.
Imports System.ComponentModel
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports ElteNex
Imports DorvaBex
Imports SyvoNo
Imports FenviTo
Imports OfficeMasterFileHelper = QuataLix.OfficeMasterFileHelper
Public Class OMContentIndexManager
    Inherits BaseExcelExporter
    Implements IDisposable

    ''' <summary>
    ''' Passed unchanged to every generator as the credential for its service call.
    ''' </summary>
    Private _licenseToken As String

    ''' <summary>
    ''' Shared so that the Friend Shared ReportProgress can reach it without an instance; each
    ''' Export call overwrites it, and Dispose clears it.
    ''' </summary>
    Private Shared _listener As BackgroundWorker

    Private Shared _fileLocation As Object = String.Empty
    Private _saveLocation As Object = String.Empty

    Private _OMContentList As List(Of OMContent_OfficeMaster)

    Private _OMValidateWrapperList As New List(Of ValidateOMGuidanceWrapper)
    Private _officeValues As New List(Of OMContent_OfficeValues)
    Private _userNotes As New List(Of OMContent_UserNotes)

    ''' <summary>
    ''' Reset by every new manager; being Shared, it is one counter for the whole process.
    ''' </summary>
    Friend Shared _itemsProcessed As Double

    Public Sub New(token As String)
        _licenseToken = token
        ' Gives a base name of OM_Index_ followed by today's year_month_day; Initialise passes it
        ' to InitialiseFilepath.
        _saveLocation = String.Format("OM_Index_{0}", DateTime.Now.ToString("yyyy_MM_dd"))
        _itemsProcessed = 0
    End Sub

    ''' <summary>
    ''' Runs everything on the worker thread; it uses _filePath, which Initialise checks beforehand,
    ''' both for the progress title and for the save.
    ''' </summary>
    Public Overrides Sub Export(sender As BackgroundWorker, Optional e As DoWorkEventArgs = Nothing)
        _listener = sender
        _fileLocation = _filePath
        Dim tracker As New ProgressTracker

        ReportProgress(0, "Checking for updates...", New TimeSpan)
        ' The wrappers must exist before GenerateOfficeMasterData is built, because its pending
        ' check compares every office master against this list.
        _OMValidateWrapperList = CheckForOfficeMasterUpdates()

        ReportProgress(0, "Processing Office Masters...", New TimeSpan)
        ' Building this manager calls the service and holds every office master, so the fetch
        ' happens under this progress message.
        Dim OMContentManager As New GenerateOfficeMasterData(_licenseToken, _OMValidateWrapperList)

        ReportProgress(0, "Processing Office Values...", New TimeSpan)
        Dim officeValueManager As New GenerateOfficeValueData(_licenseToken)

        ReportProgress(0, "Processing User Notes...", New TimeSpan)
        Dim UserNoteManager As New GenerateUserNotesData(_licenseToken)

        ReportProgress(0, "Finalising...", New TimeSpan)
        ' ProcessOfficeValues reads _OMContentList, so ProcessOfficeMasters must run first or
        ' parent lookups would see no list.
        ProcessOfficeMasters(OMContentManager, tracker)
        ProcessOfficeValues(officeValueManager, tracker)
        ProcessOfficeUserNotes(UserNoteManager, tracker)

        ' The Using block disposes the package only after ExportFile has saved it and started the
        ' file.
        Using excelPackage = New OfficeOpenXml.ExcelPackage
            ExportFile(excelPackage)
        End Using


        'Report Stats
        JalriVik.Insights.Client.Telemetry.AddEvent("Content Index Export", Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Refreshes the shared cache first, then copies each reported item into a wrapper whose
    ''' Notation, State and Tag use the same formats that CheckForUpdatesPending compares against.
    ''' </summary>
    Private Function CheckForOfficeMasterUpdates() As List(Of ValidateOMGuidanceWrapper)

        'Get office master outstanding updates
        OfficeMasterCache.SharedManager.UpdateCache(True, False)
        Dim itemsWithUpdates = OfficeMasterCache.SharedManager.OfficeMasterItemsWithOutstandingValidateIncludingDrafts
        Dim validateOMGuidanceWrapperList As New List(Of ValidateOMGuidanceWrapper)
        For Each item In itemsWithUpdates

            Dim wrapper As New ValidateOMGuidanceWrapper
            wrapper.EntityID = item.OfficeMaster_ID
            wrapper.SourceEntityID = item.OfficeMaster_ID
            wrapper.Title = item.Title
            ' For example, classification "X" and clause "10" give "X/10". This must match the
            ' service's QUAVOVEXCode for the pending check to find it.
            wrapper.Notation = item.Classification & "/" & item.Clause_Number
            wrapper.EntityType = item.Entity_Type
            ' These two words must match the strings GenerateOfficeMasterData.LoadData writes for
            ' PublishedStatus, or no item would ever show as Pending.
            If item.IsDraft = True Then
                wrapper.State = "Draft"
            Else
                wrapper.State = "Published"
            End If
            ' The same join is used for service tags, so identical tag sets compare equal as
            ' strings.
            wrapper.Tag = GenerateOfficeMasterData.GetContentIndexTags(item.Tags.Values.ToArray)

            validateOMGuidanceWrapperList.Add(wrapper)
        Next
        Return validateOMGuidanceWrapperList
    End Function

    Private Sub ProcessOfficeMasters(officeMasterManager As GenerateOfficeMasterData, progressValues As ProgressTracker)
        _OMContentList = officeMasterManager.GetOMContentList(progressValues)
    End Sub

    Private Sub ProcessOfficeValues(officeValues As GenerateOfficeValueData, progressValues As ProgressTracker)
        _officeValues = officeValues.GetOfficeValueList(_OMContentList, progressValues)
    End Sub

    Private Sub ProcessOfficeUserNotes(userNotes As GenerateUserNotesData, progressValues As ProgressTracker)
        _userNotes = userNotes.GetUserNotes(progressValues)
    End Sub

    ''' <summary>
    ''' Returns False when the save path cannot be set up or the target file is already open in
    ''' another process; True means Export may write to _filePath.
    ''' </summary>
    Friend Function Initialise() As Boolean
        If Not InitialiseFilepath(_saveLocation) Then
            Return False
        End If

        Return Not IsFileInUseByAnotherProcess(_filePath, ExportType.Excel)
    End Function

    Private Sub ExportFile(excelPackage As OfficeOpenXml.ExcelPackage)
        GenerateWorkSheets(excelPackage)
        PopulateWorkSheets(excelPackage)
        SaveAndShowFile(excelPackage)
    End Sub

    ''' <summary>
    ''' Adds the three sheets with identical print settings; PopulateWorkSheets later looks them up
    ''' by these exact names, so renaming one here breaks that lookup.
    ''' </summary>
    Private Sub GenerateWorkSheets(excelPackage As OfficeOpenXml.ExcelPackage)
        excelPackage.Workbook.Worksheets.Add("Office Master Content Index")
        Dim worksheet = excelPackage.Workbook.Worksheets("Office Master Content Index")

        FormatWorksheet(worksheet)

        excelPackage.Workbook.Worksheets.MoveToStart("Office Master Content Index")

        excelPackage.Workbook.Worksheets.Add("Office Values")
        worksheet = excelPackage.Workbook.Worksheets("Office Values")

        FormatWorksheet(worksheet)

        excelPackage.Workbook.Worksheets.Add("User Notes")
        worksheet = excelPackage.Workbook.Worksheets("User Notes")

        FormatWorksheet(worksheet)

    End Sub

    Private Sub FormatWorksheet(ByRef worksheet As OfficeOpenXml.ExcelWorksheet)
        With worksheet

            .PrinterSettings.Orientation = OfficeOpenXml.eOrientation.Landscape
            .PrinterSettings.TopMargin = 0.7519685D 'in 
            .PrinterSettings.LeftMargin = 0.2519685D 'in 
            .PrinterSettings.HeaderMargin = 0.2992126D
            .PrinterSettings.BottomMargin = 0.7519685D 'in 
            .PrinterSettings.RightMargin = 0.2519685D 'in 
            .PrinterSettings.FooterMargin = 0.2992126D
        End With

    End Sub

    ''' <summary>
    ''' Writing the rows is left to OfficeMasterFileHelper, which receives all three lists at once.
    ''' </summary>
    Public Sub PopulateWorkSheets(excelPackage As OfficeOpenXml.ExcelPackage)
        Dim omContentWorksheet = excelPackage.Workbook.Worksheets("Office Master Content Index")
        Dim officeValuesWorksheet = excelPackage.Workbook.Worksheets("Office Values")
        Dim userNotesWorksheet = excelPackage.Workbook.Worksheets("User Notes")

        Dim officeMasterDataFileCreator As New OfficeMasterFileHelper(_OMContentList, _officeValues, _userNotes)
        officeMasterDataFileCreator.PopulateWorksheetWithOMData(omContentWorksheet)
        officeMasterDataFileCreator.PopulateWorksheetWithOfficeValueData(officeValuesWorksheet)
        officeMasterDataFileCreator.PopulateWorksheetWithUserNotes(userNotesWorksheet)

    End Sub

    ''' <summary>
    ''' The file is saved to disk before Process.Start is given its path.
    ''' </summary>
    Private Sub SaveAndShowFile(excelPackage As OfficeOpenXml.ExcelPackage)
        excelPackage.SaveAs(New FileInfo(_filePath))
        Process.Start(_filePath)
    End Sub

    ''' <summary>
    ''' The percentage and length arguments are not forwarded; the worker always gets 0 and a
    ''' three-part message of title, step text and a waiting note.
    ''' </summary>
    Friend Shared Sub ReportProgress(percentage As Decimal, subMessage As String, length As TimeSpan)
        If _listener IsNot Nothing Then
            _listener.ReportProgress(0, New Object() {"Exporting Content Index " + _fileLocation, subMessage, "This may take a few minutes."})
        End If
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls


    ''' <summary>
    ''' Clearing the shared listener turns every later ReportProgress call into a no-op, for every
    ''' instance.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                _listener = Nothing
                _licenseToken = Nothing

            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub
#End Region

    Public Overrides Sub ApplyFilters(worksheet As Worksheet)
        'Do nothing
    End Sub
End Class

''' <summary>
''' One row of the content index sheet; every field except the ID is text, and UpdatesPending holds
''' either Pending or Up to date.
''' </summary>
Public Class OMContent_OfficeMaster
    Public Property QUAVOVEXCode As String
    Public Property QUAVOVEXTitle As String
    Public Property Tag As String
    Public Property UsedBySharedBy As String
    Public Property Description As String
    Public Property PublishedStatus As String
    Public Property LastModifiedDate As String
    Public Property LastModifiedBy As String
    Public Property UpdatesPending As String
    Public Property OfficeMasterID As Guid
End Class

''' <summary>
''' One row of the office values sheet; OfficeDefault is either Default or empty, and Keyword stays
''' Nothing when the service gives none.
''' </summary>
Public Class OMContent_OfficeValues
    Public Property ClauseReference As String
    Public Property ClauseTitle As String
    Public Property OfficeValue As String
    Public Property Keyword As String
    Public Property OfficeDefault As String
End Class

''' <summary>
''' Fetches every office master once, in the constructor, and converts each into a content index row
''' with a pending flag taken from the wrapper list.
''' </summary>
Public Class GenerateOfficeMasterData
    Private _licenceToken As String
    Private _OMValidateWrapperList As List(Of ValidateOMGuidanceWrapper)
    Private _officeMasters As QUAVOVEXOnlineService.ContentIndexOfficeMaster()

    Public Sub New(licenceToken As String, OMValidateWrapperList As List(Of ValidateOMGuidanceWrapper))
        _licenceToken = licenceToken
        _OMValidateWrapperList = OMValidateWrapperList
        ' The service call happens here, so building this object can take time and can throw on
        ' service failure.
        _officeMasters = GetOfficeMasters()
    End Sub

    Private Function GetOfficeMasters() As QUAVOVEXOnlineService.ContentIndexOfficeMaster()

        Using client As New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Return client.GetAllOfficeMastersForContentIndex(_licenceToken, True)
        End Using

    End Function

    Public Function GetOMContentList(progressValues As ProgressTracker) As List(Of OMContent_OfficeMaster)
        Dim OMContentList As New List(Of OMContent_OfficeMaster)

        Dim i As Integer = 0
        For Each officeMaster In _officeMasters
            OMContentList.Add(LoadData(New OMContent_OfficeMaster, officeMaster))
            i += 1
        Next
        ' Assigned rather than added, so the office master count starts the tracker's total that
        ' later steps add to.
        progressValues.iteratedCount = i

        Return OMContentList

    End Function

    Private Function LoadData(OMContent As OMContent_OfficeMaster, officeMaster As QUAVOVEXOnlineService.ContentIndexOfficeMaster) As OMContent_OfficeMaster

        OMContent.QUAVOVEXCode = officeMaster.QUAVOVEXCode
        OMContent.QUAVOVEXTitle = officeMaster.QUAVOVEXTitle
        OMContent.Tag = GetContentIndexTags(officeMaster.Tag)
        OMContent.UsedBySharedBy = officeMaster.UsedBySharedBy
        OMContent.Description = officeMaster.Description

        ' A status of 0 means Draft; any other value counts as Published.
        If officeMaster.PublishedStatus = 0 Then
            OMContent.PublishedStatus = "Draft"
        Else
            OMContent.PublishedStatus = "Published"
        End If
        OMContent.LastModifiedDate = officeMaster.LastModifiedDate
        OMContent.LastModifiedBy = officeMaster.LastModifiedBy

        'Set Updates Pending
        OMContent.UpdatesPending = CheckForUpdatesPending(OMContent.QUAVOVEXCode, OMContent.PublishedStatus.ToString, OMContent.Tag)

        OMContent.OfficeMasterID = officeMaster.OfficeMasterID

        Return OMContent

    End Function
    ''' <summary>
    ''' Joins tags with space-semicolon-space, so A and B give "A ; B"; an empty array gives an
    ''' empty string.
    ''' </summary>
    Public Shared Function GetContentIndexTags(ByVal tags As String()) As String
        If tags.Any() = False Then Return String.Empty
        Return String.Join(" ; ", tags)
    End Function


    ''' <summary>
    ''' Returns Pending only when a wrapper matches on all three of code, state and tag; a match on
    ''' the code alone is not enough.
    ''' </summary>
    Private Function CheckForUpdatesPending(QUAVOVEXCode As String, PublishedStatus As String, Tag As String) As String
        If (_OMValidateWrapperList.Where(Function(a) a.Notation = QUAVOVEXCode And a.State = PublishedStatus And a.Tag = Tag)).ToList.Count <> 0 Then
            Return "Pending"
        Else
            Return "Up to date"
        End If
    End Function

End Class

''' <summary>
''' Fetches all office values in the constructor, then converts them into rows with exact duplicates
''' dropped.
''' </summary>
Public Class GenerateOfficeValueData
    Private _licenseToken As String
    Private _officeValues As List(Of QUAVOVEXOnlineService.ContentIndexOfficeValue)

    Public Sub New(licenseToken As String)
        _licenseToken = licenseToken
        _officeValues = GetOfficeValuesInternal()
    End Sub

    Private Function GetOfficeValuesInternal() As List(Of QUAVOVEXOnlineService.ContentIndexOfficeValue)
        Using client As New QUAVOVEXOnlineService.OfficeValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeValues)
            ' ToList reads the full result before the client is disposed at the end of the Using
            ' block.
            Return client.GetAllOfficeValuesForContentIndex(_licenseToken).ToList
        End Using
    End Function

    ''' <summary>
    ''' Keeps the first of any set of rows equal in all five fields, then drops keywordless rows
    ''' that duplicate a keyworded row.
    ''' </summary>
    Friend Function GetOfficeValueList(OMContentList As List(Of OMContent_OfficeMaster), progressValues As ProgressTracker) As List(Of OMContent_OfficeValues)
        Dim resultOfficeValues As New List(Of OMContent_OfficeValues)

        Dim i As Integer = 0
        For Each officeValue As QUAVOVEXOnlineService.ContentIndexOfficeValue In _officeValues
            Dim designerData = LoadData(officeValue, OMContentList)
            ' A linear scan per item, so three identical values from the service yield one row.
            If resultOfficeValues.Where(Function(a) a.ClauseReference = designerData.ClauseReference AndAlso a.ClauseTitle = designerData.ClauseTitle AndAlso a.OfficeDefault = designerData.OfficeDefault AndAlso a.OfficeValue = designerData.OfficeValue AndAlso a.Keyword = designerData.Keyword).ToList.Count = 0 Then
                resultOfficeValues.Add(designerData)
            End If
            i += 1
        Next
        ' Added to the office master count that GetOMContentList set, so that call must come
        ' first.
        progressValues.iteratedCount += i

        Return CheckForKeywordDuplication(resultOfficeValues)
    End Function

    Private Function LoadData(officeValue As QUAVOVEXOnlineService.ContentIndexOfficeValue, OMContentList As List(Of OMContent_OfficeMaster)) As OMContent_OfficeValues

        Dim data As New OMContent_OfficeValues

        ' With VB string comparison, a Nothing reference counts as empty, so both cases fall back
        ' to the parent office master's code.
        If officeValue.ClauseReference <> String.Empty Then
            data.ClauseReference = officeValue.ClauseReference
        Else
            data.ClauseReference = GetClauseReference(OMContentList, officeValue.ParentEntityID.Value)
        End If

        ' The title uses the same test on the reference, so the code and the title always come
        ' from the same source.
        If officeValue.ClauseReference <> String.Empty Then
            data.ClauseTitle = officeValue.ClauseTitle
        Else
            data.ClauseTitle = GetClauseTitle(OMContentList, officeValue.ParentEntityID.Value)
        End If

        data.OfficeValue = officeValue.ValueXML

        data.OfficeDefault = If(officeValue.OfficeDefault, "Default", String.Empty)

        ' Skipped when empty, leaving Keyword as Nothing, which the empty-string checks later
        ' still treat as empty.
        If officeValue.Keyword <> String.Empty Then data.Keyword = officeValue.Keyword

        Return data

    End Function
    Private Function GetClauseTitle(OMContentList As List(Of OMContent_OfficeMaster), parentEntityID As Guid)
        ' Returns the first office master whose ID is the parent ID; with no match, the reference
        ' or title is empty.
        Dim result = OMContentList.FirstOrDefault(Function(a) a.OfficeMasterID = parentEntityID)
        If result Is Nothing Then Return String.Empty

        Return result.QUAVOVEXTitle

    End Function
    Private Function GetClauseReference(OMContentList As List(Of OMContent_OfficeMaster), parentEntityID As Guid)
        Dim result = OMContentList.FirstOrDefault(Function(a) a.OfficeMasterID = parentEntityID)
        If result Is Nothing Then Return String.Empty

        Return result.QUAVOVEXCode

    End Function

    ''' <summary>
    ''' Removes each row without a keyword when another row has the same reference, title, default
    ''' flag and value and does carry a keyword.
    ''' </summary>
    Private Function CheckForKeywordDuplication(resultOfficeValues As List(Of OMContent_OfficeValues))

        ' Iterates over a ToList copy, so removing from resultOfficeValues inside the loop is
        ' allowed.
        For Each item In resultOfficeValues.Where(Function(a) a.Keyword = String.Empty).ToList
            ' Any nonzero count is read as True, so one keyworded twin is enough to remove the
            ' keywordless row.
            If resultOfficeValues.Where(Function(a) a.ClauseReference = item.ClauseReference And a.ClauseTitle = item.ClauseTitle And a.OfficeDefault = item.OfficeDefault And a.OfficeValue = item.OfficeValue And a.Keyword <> String.Empty).ToList.Count Then
                resultOfficeValues.Remove(item)
            End If
        Next
        Return resultOfficeValues
    End Function
End Class
