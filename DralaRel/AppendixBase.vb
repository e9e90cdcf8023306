' Builds the content of one appendix report for a Specification, chosen by AppendixType. The
' constructor records the type, makes a bookmark id, settles the content filter and picks the
' table-of-contents heading. It then calls GetReport, which chooses a data provider by the same
' type and copies the provider's first-level items into FirstLevelItems. The filter must be stored
' before GetReport runs, because the provider receives it.
Imports DocumentFormat.OpenXml.Packaging
Imports DorvaBex
Imports SollaZa
Imports System.Collections.ObjectModel
Imports SollaZa.Reporting.ViewModels
Imports SollaZa.Reporting.DataProviders


Public MustInherit Class AppendixBase
    ''' <summary>
    ''' Enumeration containing all types of external reports.
    ''' </summary>
    Public Enum AppendixType
        ContractorsReport = 0
        ExternalLinks = 1
        DocumentAndDrawings = 2
        Manufacturers = 3
        UserNotes = 4
        OtherSpecialValues = 5
        EmptyValueReport = 6
    End Enum

    ''' <summary>
    ''' Report content.
    ''' </summary>
    Public Property FirstLevelItems As ObservableCollection(Of FirstLevelItemViewModel)

    Protected _appendixType As AppendixType
    Protected _bookmarkId As String
    Protected _tableOfContentsText As String
    Protected _contentToShow As ReportContent


    Public Sub New(ByRef objSpec As Specification, reportType As AppendixType, Optional contentToShow As ReportContent = Nothing)
        _appendixType = reportType
        ' Each instance gets a new GUID, so two appendices of the same type still have different
        ' bookmark ids, such as "pub_" followed by 36 GUID characters.
        _bookmarkId = "pub_" & Guid.NewGuid().ToString()

        ' Passing no filter means everything is shown: a fresh ReportContent with AllContent set
        ' to True stands in.
        If contentToShow Is Nothing Then
            _contentToShow = New ReportContent()
            _contentToShow.AllContent = True
        Else
            _contentToShow = contentToShow
        End If

        ' Each defined enum value has a heading here; a value outside the enum leaves
        ' _tableOfContentsText as Nothing.
        Select Case reportType
            Case AppendixType.ContractorsReport
                _tableOfContentsText = "Contractor decision report"
            Case AppendixType.DocumentAndDrawings
                _tableOfContentsText = "Documents and drawings report"
            Case AppendixType.ExternalLinks
                _tableOfContentsText = "External references report"
            Case AppendixType.Manufacturers
                _tableOfContentsText = "Manufacturer report"
            Case AppendixType.UserNotes
                _tableOfContentsText = "Notes report"
            Case AppendixType.OtherSpecialValues
                _tableOfContentsText = "Special values report"
            Case AppendixType.EmptyValueReport
                _tableOfContentsText = "Empty values report"
        End Select

        ' This runs last, so _contentToShow is already set when it is passed to the provider.
        GetReport(objSpec, reportType)
    End Sub

    Private Sub GetReport(ByRef objSpec As Specification, reportType As AppendixType)
        FirstLevelItems = New ObservableCollection(Of FirstLevelItemViewModel)()
        Dim provider As IReportDataProvider = Nothing
        Select Case reportType
            Case AppendixType.ContractorsReport
                provider = New ContractorsChoiceProvider()
            Case AppendixType.ExternalLinks
                provider = New ExternalReferenceProvider()
            Case AppendixType.DocumentAndDrawings
                provider = New DocumentsAndDrawingsProvider()
            Case AppendixType.Manufacturers
                provider = New ManufacturersProvider()
            Case AppendixType.UserNotes
                provider = New UserNotesProvider()
            Case AppendixType.OtherSpecialValues
                provider = New OtherSpecialValuesProvider()
            Case AppendixType.EmptyValueReport
                provider = New EmptyValuesProvider()
        End Select

        FirstLevelItems.Clear()
        ' The provider stays Nothing only for a value outside the enum, and then FirstLevelItems
        ' is left empty instead of an error being raised.
        If provider IsNot Nothing Then
            ' Items are added in the order the provider yields them.
            For Each item As FirstLevelItemViewModel In provider.GetFirstLevelItems(objSpec, _contentToShow)
                FirstLevelItems.Add(item)
            Next
        End If
    End Sub

End Class
