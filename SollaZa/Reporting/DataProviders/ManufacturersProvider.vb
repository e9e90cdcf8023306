' Builds a three-level manufacturer report for a specification: first-character buckets, then
' manufacturers, then the entities that mention them. GetFirstLevelItems merges the
' specification's linked manufacturers with stand-alone manufacturer keywords, which are grouped
' by their plain text into made-up Manufacturer objects. It sorts them, buckets them by first
' character, and hands each bucket to ParseReportResults. ParseReportResults turns each bucket
' into manufacturer entries whose children are visible entities that pass the ReportContent
' filter. That method reads the specification and filter from fields that GetFirstLevelItems sets,
' so it depends on that call order.
Imports DorvaBex
Imports SollaZa.Reporting.ViewModels

Namespace Reporting.DataProviders
Public Class ManufacturersProvider
    Implements IReportDataProvider

#Region "Data members"
    Private m_objSpecification As Specification
    ''' <summary>
    ''' Lowercase phrases; a plain-text manufacturer whose lowercased text contains any of them is
    ''' left out of the report. For example, "Submit proposals to the Architect" is dropped.
    ''' </summary>
    Private m_colSpecialText As String()
    ''' <summary>
    ''' Set on each call to GetFirstLevelItems and read by ParseReportResults to decide which
    ''' entities appear.
    ''' </summary>
    Private m_contentToUse As ReportContent
#End Region
    Public Sub New()
        m_colSpecialText = New String() {"submit proposals",
                                         "contractor's choice",
                                         "contractor's design"}

    End Sub

    ''' <summary>
    ''' Returns one first-level item per leading character that has at least one manufacturer with
    ''' an included entity. Any exception is logged and ends the build early, returning only the
    ''' buckets finished so far.
    ''' </summary>
    Public Function GetFirstLevelItems(objSpecification As Specification, contentToUse As ReportContent) As List(Of FirstLevelItemViewModel) Implements IReportDataProvider.GetFirstLevelItems
        Dim colStandAlonesManufacturerKeywords() As Keyword
        Dim colMfgs As New ArrayList
        Dim colToReturn As New List(Of FirstLevelItemViewModel)
        Dim firstLevelItem As FirstLevelItemViewModel
        Dim htblMfgPlainText As Hashtable
        Dim reportMfg As ReportManufacturer
        Dim grouped As ILookup(Of String, ReportManufacturer)
        Try

            m_objSpecification = objSpecification
            m_contentToUse = contentToUse
            ' Get the keywords that aren't contained within feature text.
            colMfgs.AddRange(ReportManufacturer.ConvertToReportObject(objSpecification.GetManufacturers(False)))
            ' Stand-alone keywords are turned into plain-text manufacturers below, alongside the
            ' linked ones added above.
            colStandAlonesManufacturerKeywords = objSpecification.GetManufacturerKeywords()
            htblMfgPlainText = New Hashtable
            For Each objKeyword As Keyword In colStandAlonesManufacturerKeywords
                ' Values containing "<Man" are skipped. The rest are parsed as XML, and their
                ' combined text content becomes the manufacturer name. A value that is not
                ' well-formed XML throws, and the outer handler then stops the whole report.
                If objKeyword.KeywordValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(objKeyword.KeywordValue) AndAlso Not objKeyword.KeywordValue.Contains("<Man") Then
                    Dim strCurrentManText = XElement.Parse(objKeyword.KeywordValue).Value
                    'IF A STATIC MANUFACTURER HAS ITS OWN CONTAINER TEXT BUT IT RELATES TO MORE THAN ONE MANUFACTURER
                    'IT WILL BE FILTERED OUT (SUCH AS SUBMIT PROPOSALS)
                    If Not m_colSpecialText.Any(Function(x) strCurrentManText.ToLower.Contains(x)) AndAlso Not String.IsNullOrEmpty(strCurrentManText) Then
                        ' Keys are the exact text, compared case-sensitively by the Hashtable, so
                        ' "Acme" and "acme" become two manufacturers. Keywords with identical text
                        ' share one list.
                        If Not htblMfgPlainText.Contains(strCurrentManText) Then
                            Dim colMfgKeywords As New ArrayList
                            colMfgKeywords.Add(objKeyword)
                            htblMfgPlainText.Add(strCurrentManText, colMfgKeywords)
                        Else
                            DirectCast(htblMfgPlainText(strCurrentManText), ArrayList).Add(objKeyword)
                        End If
                    End If
                End If
            Next

            'ADD MANUFACTURER ITEMS TO THE LIST
            For Each strCurrentManText As Object In htblMfgPlainText.Keys
                ' Each distinct text becomes a Manufacturer with only its name set. It is flagged
                ' as plain text so that ParseReportResults walks PlainTextKeywords instead of
                ' Manufacturer.Keywords.
                reportMfg = New ReportManufacturer
                Dim objManufacturer As New Manufacturer
                objManufacturer.ManufacturerName = strCurrentManText
                reportMfg.isPlainText = True
                reportMfg.Manufacturer = objManufacturer
                reportMfg.PlainTextKeywords = htblMfgPlainText(strCurrentManText).ToArray(GetType(Keyword))
                colMfgs.Add(reportMfg)
            Next

            Dim arrReportMfgs = CType(colMfgs.ToArray(GetType(ReportManufacturer)), ReportManufacturer())

            ' Sorting first makes the lookup groups appear in sorted order, because ToLookup keeps
            ' groups in order of first appearance.
            Array.Sort(arrReportMfgs, New ReportManufacturerComparer())

            grouped = arrReportMfgs.ToLookup(Function(m)
                                                 ' An empty name throws here and is caught by the
                                                 ' outer handler. Names starting with a digit share
                                                 ' the key "0", e.g. "3M" and "9Wood" both land in
                                                 ' "0". The lookup compares keys case-sensitively, so
                                                 ' "acme" would get its own "a" bucket apart from
                                                 ' "A".
                                                 Dim firstChar = m.Manufacturer.ManufacturerName.Substring(0, 1)
                                                 If IsNumeric(firstChar) Then firstChar = "0"
                                                 Return firstChar
                                             End Function)
            For Each grp In grouped
                firstLevelItem = New FirstLevelItemViewModel
                firstLevelItem.Title = grp.Key
                Dim sortedManufacturers = (From m In grp Order By m.Manufacturer.ManufacturerName).ToArray
                Me.ParseReportResults(firstLevelItem, sortedManufacturers)
                ' Buckets in which no manufacturer kept any entity are dropped.
                If firstLevelItem.SecondLevelItems.Any Then
                    colToReturn.Add(firstLevelItem)
                End If
            Next
        Catch x As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "Error getting first level items in the manufacturer report " & x.Message)
        End Try

        Return colToReturn
    End Function

#Region "Private utility functions"

    ''' <summary>
    ''' Builds one second-level item per manufacturer and fills it with third-level entity items
    ''' sorted by title. It then attaches only the manufacturers that ended up with at least one
    ''' entity to objFirstLevelItem.
    ''' </summary>
    Private Sub ParseReportResults(ByRef objFirstLevelItem As FirstLevelItemViewModel, objManufacturers As ReportManufacturer())
        Dim secondLevelItem As SecondLevelItemViewModel
        Dim colSecondLevelItems As New List(Of SecondLevelItemViewModel)
        For Each reportMfg As ReportManufacturer In objManufacturers
            ' Per-manufacturer map from entity ID to item, so an entity reached through several
            ' keywords is listed once. The first keyword to reach it wins.
            Dim dictEntities As New Dictionary(Of Guid, ThirdLevelItemViewModel)
            Dim colThirdLevelItems As New List(Of ThirdLevelItemViewModel)
            secondLevelItem = New SecondLevelItemViewModel(objFirstLevelItem)
            secondLevelItem.Title = reportMfg.Manufacturer.ManufacturerName
            secondLevelItem.Tag = reportMfg.Manufacturer
            colSecondLevelItems.Add(secondLevelItem)
            ' Plain-text manufacturers carry their own keywords; linked ones are walked through
            ' their ManufacturerLinkInfo entries in the Else branch.
            If reportMfg.isPlainText Then
                For Each objKeyword As Keyword In reportMfg.PlainTextKeywords
                    ' Only DorvaBexException is swallowed, skipping just that keyword. Any other
                    ' exception propagates to GetFirstLevelItems and ends the report.
                    Try
                        Dim objEntity As Entity = objKeyword.ParentEntity
                        If objEntity IsNot Nothing AndAlso objEntity.IsVisible Then
                            Dim blnInclude As Boolean = False
                            ' An entity is included if AllContent is set, or if its ID string
                            ' appears in PMIDs, SystemIDs or ScheduleIDs and the matching Show
                            ' flag is on. The list checks are tried in that order.
                            If m_contentToUse.AllContent Then
                                blnInclude = True
                            ElseIf m_contentToUse.ShowPM AndAlso m_contentToUse.PMIDs.Contains(objEntity.EntityID.ToString) Then
                                blnInclude = True
                            ElseIf m_contentToUse.ShowSystems AndAlso m_contentToUse.SystemIDs.Contains(objEntity.EntityID.ToString) Then
                                blnInclude = True
                            ElseIf m_contentToUse.ShowSchedules AndAlso m_contentToUse.ScheduleIDs.Contains(objEntity.EntityID.ToString) Then
                                blnInclude = True
                            End If
                            If Not blnInclude Then Continue For
                            Dim thirdLevelItem As New ThirdLevelItemViewModel
                            With thirdLevelItem
                                .Title = objEntity.Title
                                ' The suffix is appended after a space, e.g. "Doors" with suffix
                                ' "A" gives "Doors A". The combined text is what the later sort
                                ' uses.
                                If Not String.IsNullOrEmpty(objEntity.DisplaySuffix) Then
                                    .Title &= " " & objEntity.DisplaySuffix
                                End If
                                .Tag = objEntity
                            End With
                            If Not dictEntities.ContainsKey(objEntity.EntityID) Then
                                dictEntities.Add(objEntity.EntityID, thirdLevelItem)
                                colThirdLevelItems.Add(thirdLevelItem)
                            End If
                        End If
                    Catch ex As DorvaBexException
                    End Try
                Next
            Else
                ' Same filtering and de-duplication as the plain-text branch, but links with no
                ' KeywordLink are skipped.
                For Each linkInfo As ManufacturerLinkInfo In reportMfg.Manufacturer.Keywords()
                    Try
                        If linkInfo.KeywordLink IsNot Nothing Then
                            Dim objEntity As Entity = linkInfo.KeywordLink.ParentEntity
                            If objEntity IsNot Nothing AndAlso objEntity.IsVisible Then
                                Dim blnInclude As Boolean = False
                                If m_contentToUse.AllContent Then
                                    blnInclude = True
                                ElseIf m_contentToUse.ShowPM AndAlso m_contentToUse.PMIDs.Contains(objEntity.EntityID.ToString) Then
                                    blnInclude = True
                                ElseIf m_contentToUse.ShowSystems AndAlso m_contentToUse.SystemIDs.Contains(objEntity.EntityID.ToString) Then
                                    blnInclude = True
                                ElseIf m_contentToUse.ShowSchedules AndAlso m_contentToUse.ScheduleIDs.Contains(objEntity.EntityID.ToString) Then
                                    blnInclude = True
                                End If
                                If Not blnInclude Then Continue For
                                Dim thirdLevelItem As New ThirdLevelItemViewModel
                                With thirdLevelItem
                                    .Title = objEntity.Title
                                    If Not String.IsNullOrEmpty(objEntity.DisplaySuffix) Then
                                        .Title &= " " & objEntity.DisplaySuffix
                                    End If
                                    .Tag = objEntity
                                End With
                                If Not dictEntities.ContainsKey(objEntity.EntityID) Then
                                    dictEntities.Add(objEntity.EntityID, thirdLevelItem)
                                    colThirdLevelItems.Add(thirdLevelItem)
                                End If
                            End If
                        End If
                    Catch ex As DorvaBexException
                    End Try
                Next
            End If
            ' Sorting happens after de-duplication, so entities keep the title of the first
            ' keyword that reached them.
            Dim sortedItems = From item In colThirdLevelItems Select item Order By item.Title
            For Each sortedItem As ThirdLevelItemViewModel In sortedItems
                secondLevelItem.ThirdLevelItems.Add(sortedItem)
            Next
        Next
        ' Empty manufacturers are built but never attached, which lets GetFirstLevelItems drop a
        ' bucket when nothing remains.
        For Each secondLevelItem In colSecondLevelItems
            If secondLevelItem.ThirdLevelItems.Count > 0 Then
                objFirstLevelItem.SecondLevelItems.Add(secondLevelItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Wraps a Manufacturer for the report. isPlainText selects whether ParseReportResults reads
    ''' PlainTextKeywords or the manufacturer's own Keywords.
    ''' </summary>
    Private Class ReportManufacturer
        Public Manufacturer As Manufacturer
        Public isPlainText As Boolean = False
        Public PlainTextKeywords() As Keyword

        ''' <summary>
        ''' Converts an array of manufacturers into an array of ReportManufacturers.
        ''' </summary>
        ''' <param name="manufacturers"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertToReportObject(manufacturers As Manufacturer()) As ReportManufacturer()
            ' Wraps each manufacturer in input order with isPlainText left False. An empty input
            ' gives an empty array.
            Dim manufacturerList As New ArrayList
            Dim rptManufacturer As ReportManufacturer
            For Each objMfg As Manufacturer In manufacturers
                rptManufacturer = New ReportManufacturer()
                rptManufacturer.Manufacturer = objMfg
                manufacturerList.Add(rptManufacturer)
            Next
            Return CType(manufacturerList.ToArray(GetType(ReportManufacturer)), ReportManufacturer())
        End Function
    End Class

    Private Class ReportManufacturerComparer
        Implements IComparer(Of ReportManufacturer)

        ''' <summary>
        ''' Orders by ManufacturerName using String.CompareTo. If either side has no manufacturer or
        ''' name, the exception is logged and the pair is treated as equal by returning 0.
        ''' </summary>
        Public Function Compare(x As ReportManufacturer,
                            y As ReportManufacturer) _
                            As Integer Implements IComparer(Of ReportManufacturer).Compare

            Try
                Return x.Manufacturer.ManufacturerName.CompareTo(y.Manufacturer.ManufacturerName)
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            End Try

            Return 0

        End Function

    End Class
#End Region
End Class
End Namespace
