' Builds the external-reference report. GetFirstLevelItems splits the specification's external
' documents by SourceDB into a websites group and a reference-documents group. ParseReportResults
' turns each group into one second-level item per distinct document, with the entities that
' document references as third-level items. It resolves reference IDs to keywords through the
' specification and keeps a keyword's parent entity only if it passes the ReportContent filter and
' is neither parked nor excluded. GetFirstLevelItems stores the specification and filter in fields
' before calling ParseReportResults, then sorts each group's second-level items by title.
Imports SollaZa.Reporting.ViewModels

Namespace Reporting.DataProviders

    ''' <summary>
    ''' Class for viewing external reference information
    ''' </summary>
    Public Class ExternalReferenceProvider
        Implements IReportDataProvider

        ''' <summary>
        ''' Both fields are written at the start of each GetFirstLevelItems call and only read by
        ''' ParseReportResults, so the two must be called in that order.
        ''' </summary>
        Dim m_objSpecification As DorvaBex.Specification
        Dim m_contentToUse As ReportContent

        ''' <summary>
        ''' Function to get the first level items required for this report
        ''' </summary>
        ''' <param name="objSpecification">Specification</param>
        ''' <param name="contentToUse">Content to report on</param>
        ''' <returns>List of FirstLevelItemViewModels</returns>
        Public Function GetFirstLevelItems(ByVal objSpecification As DorvaBex.Specification, ByVal contentToUse As ReportContent) As List(Of FirstLevelItemViewModel) Implements IReportDataProvider.GetFirstLevelItems
            Dim lstWebsites As New List(Of DorvaBex.ExternalDocument)
            Dim lstRefDocs As New List(Of DorvaBex.ExternalDocument)
            Dim lstFirstLevelItems As New List(Of FirstLevelItemViewModel)
            Dim objFirstLevelItem As FirstLevelItemViewModel

            m_objSpecification = objSpecification
            m_contentToUse = contentToUse

            ' SourceDB 1 and 2 go to websites, and 3 and 6 go to reference documents; a document
            ' with any other SourceDB appears in neither group.
            For Each objExternalDocument As DorvaBex.ExternalDocument In objSpecification.GetExternalDocuments
                Select Case objExternalDocument.SourceDB
                    Case 1, 2
                        lstWebsites.Add(objExternalDocument)
                    Case 3, 6
                        lstRefDocs.Add(objExternalDocument)
                End Select
            Next

            ' A group is added only if ParseReportResults left it at least one second-level item,
            ' so a group whose documents all fail the filter is omitted rather than shown empty.
            If lstWebsites.Count > 0 Then
                objFirstLevelItem = New FirstLevelItemViewModel()
                objFirstLevelItem.Title = "Websites"
                ParseReportResults(objFirstLevelItem, lstWebsites)
                If objFirstLevelItem.SecondLevelItems.Count > 0 Then

                    'items added in correct order
                    Dim ordered = (From x In objFirstLevelItem.SecondLevelItems Order By x.Title).ToList()
                    objFirstLevelItem.SecondLevelItems.Clear()
                    For Each itm In ordered
                        objFirstLevelItem.SecondLevelItems.Add(itm)
                    Next

                    lstFirstLevelItems.Add(objFirstLevelItem)
                End If
            End If

            If lstRefDocs.Count > 0 Then
                objFirstLevelItem = New FirstLevelItemViewModel()
                objFirstLevelItem.Title = "Reference documents"
                ParseReportResults(objFirstLevelItem, lstRefDocs)
                If objFirstLevelItem.SecondLevelItems.Count > 0 Then

                    'items added in correct order
                    Dim ordered = (From x In objFirstLevelItem.SecondLevelItems Order By x.Title).ToList()
                    objFirstLevelItem.SecondLevelItems.Clear()
                    For Each itm In ordered
                        objFirstLevelItem.SecondLevelItems.Add(itm)
                    Next

                    lstFirstLevelItems.Add(objFirstLevelItem)
                End If
            End If

            Return lstFirstLevelItems
        End Function

        ''' <summary>
        ''' Parses the database results into 2nd and 3rd level items in the TreeView
        ''' </summary>
        ''' <param name="objFirstLevelItem">First level item reference</param>
        ''' <param name="objExternalDocuments">External documents</param>
        Private Sub ParseReportResults(ByRef objFirstLevelItem As FirstLevelItemViewModel, ByVal objExternalDocuments As List(Of DorvaBex.ExternalDocument))
            Dim strSortKey As String
            Dim objSecondLevelItem As SecondLevelItemViewModel
            Dim dicSecondLevelItems As New Dictionary(Of String, SecondLevelItemViewModel)
            ' Keeps second-level items in the order their keys were first seen; the dictionary
            ' only serves key lookup.
            Dim lstSortedSecondLevelItems As New List(Of SecondLevelItemViewModel)
            ' Pairs each referenced GUID with the sort key of the document it came from, so
            ' several entries may share one key.
            Dim lstReferenceIDs As New List(Of KeyValuePair(Of Guid, String))
            Dim arrKeywords As DorvaBex.Keyword()
            Dim arrIDs As Guid()

            For Each objExternalDocument As DorvaBex.ExternalDocument In objExternalDocuments
                ' The key joins SourceDB, LinkID, Tpe and Tpe2 with '|', for example "1|42|a|b".
                ' Documents with equal keys share one second-level item, whose title and tag come
                ' from the first such document.
                strSortKey = String.Format("{0}|{1}|{2}|{3}", objExternalDocument.SourceDB, objExternalDocument.LinkID, objExternalDocument.Tpe, objExternalDocument.Tpe2)
                If dicSecondLevelItems.ContainsKey(strSortKey) = False Then
                    objSecondLevelItem = New SecondLevelItemViewModel(objFirstLevelItem)
                    objSecondLevelItem.Title = objExternalDocument.VisibleText
                    objSecondLevelItem.Tag = objExternalDocument
                    dicSecondLevelItems.Add(strSortKey, objSecondLevelItem)
                    lstSortedSecondLevelItems.Add(objSecondLevelItem)
                End If
                ' A ReferenceID containing '_' is skipped. Any other must parse as a GUID, or
                ' Guid.Parse throws a FormatException and the whole report fails.
                If objExternalDocument.ReferenceID.Contains("_") = False Then
                    lstReferenceIDs.Add(New KeyValuePair(Of Guid, String)(Guid.Parse(objExternalDocument.ReferenceID), strSortKey))
                End If
            Next

            ' Now go and get the keywords for the found entity ids
            arrIDs = (From id As KeyValuePair(Of Guid, String) In lstReferenceIDs Select id.Key).ToArray
            ' The loop below reads lstReferenceIDs(intIndex) for each returned keyword, so it
            ' relies on GetKeywordsById returning keywords in the same order as arrIDs, with no
            ' more entries than IDs.
            arrKeywords = m_objSpecification.GetKeywordsById(arrIDs)
            For intIndex = 0 To arrKeywords.Length - 1
                ' Add the child item
                Dim objThirdLevelItem As ThirdLevelItemViewModel
                Dim objEntity As DorvaBex.Entity = Nothing
                Dim objKeyword As DorvaBex.Keyword = Nothing
                objKeyword = arrKeywords(intIndex)
                Dim blnOk As Boolean
                Dim objKeywordParentPair As KeyValuePair(Of Guid, String) = lstReferenceIDs(intIndex)
                strSortKey = objKeywordParentPair.Value
                ' A missing or parked keyword leaves objEntity Nothing. It then fails the filter
                ' unless AllContent is True, and even then the entity check further down drops it.
                If Not objKeyword Is Nothing Then
                    If objKeyword.IsParked = False Then
                        objEntity = objKeyword.ParentEntity
                    End If
                End If

                blnOk = False

                ' Only if it's in our list in include it
                If m_contentToUse.AllContent = True Then
                    ' We're ok
                    blnOk = True
                ElseIf objEntity IsNot Nothing Then
                    ' Otherwise the entity passes when any category whose Show flag is True lists
                    ' its EntityID.ToString, checked as PM, then systems, then schedules. For
                    ' example, with ShowPM False and ShowSystems True, an ID in SystemIDs passes
                    ' without ScheduleIDs being checked.
                    If m_contentToUse.ShowPM = True Then
                        If m_contentToUse.PMIDs.Contains(objKeyword.ParentEntity.EntityID.ToString) Then
                            blnOk = True
                        Else
                            If m_contentToUse.ShowSystems = True Then
                                If m_contentToUse.SystemIDs.Contains(objKeyword.ParentEntity.EntityID.ToString) Then
                                    blnOk = True
                                Else
                                    If m_contentToUse.ShowSchedules = True Then
                                        If m_contentToUse.ScheduleIDs.Contains(objKeyword.ParentEntity.EntityID.ToString) Then
                                            blnOk = True
                                        End If
                                    End If
                                End If
                            Else
                                If m_contentToUse.ShowSchedules = True Then
                                    If m_contentToUse.ScheduleIDs.Contains(objKeyword.ParentEntity.EntityID.ToString) Then
                                        blnOk = True
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If m_contentToUse.ShowSystems = True Then
                            If m_contentToUse.SystemIDs.Contains(objKeyword.ParentEntity.EntityID.ToString) Then
                                blnOk = True
                            Else
                                If m_contentToUse.ShowSchedules = True Then
                                    If m_contentToUse.ScheduleIDs.Contains(objKeyword.ParentEntity.EntityID.ToString) Then
                                        blnOk = True
                                    End If
                                End If
                            End If
                        Else
                            If m_contentToUse.ShowSchedules = True Then
                                If m_contentToUse.ScheduleIDs.Contains(objKeyword.ParentEntity.EntityID.ToString) Then
                                    blnOk = True
                                End If
                            End If
                        End If
                    End If
                End If

                If blnOk = True Then
                    ' The entity must also be neither parked nor excluded, and this holds even
                    ' with AllContent True.
                    If Not objEntity Is Nothing AndAlso objEntity.IsParked = False AndAlso objEntity.IsExcluded = False Then
                        objThirdLevelItem = New ThirdLevelItemViewModel()
                        With objThirdLevelItem
                            ' Title example: entity "Valve" with DisplaySuffix "B" gives "Valve
                            ' B"; an empty suffix leaves just the title.
                            .Title = objEntity.Title
                            If String.IsNullOrEmpty(objEntity.DisplaySuffix) = False Then
                                .Title &= " " & objEntity.DisplaySuffix
                            End If
                            .Tag = objEntity
                        End With
                        ' The entity goes under the second-level item of the document that held
                        ' this reference. There is no check for it already being listed, so two
                        ' references to one entity under the same key list it twice.
                        dicSecondLevelItems.Item(strSortKey).ThirdLevelItems.Add(objThirdLevelItem)
                    End If
                End If
            Next

            ' Documents with no accepted entity are left out, so a document appears only if at
            ' least one of its references got through.
            For Each objSecondLevelItem In lstSortedSecondLevelItems
                If objSecondLevelItem.ThirdLevelItems.Count > 0 Then
                    objFirstLevelItem.SecondLevelItems.Add(objSecondLevelItem)
                End If
            Next
        End Sub

    End Class

End Namespace
