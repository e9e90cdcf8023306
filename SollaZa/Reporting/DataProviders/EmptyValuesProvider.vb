' Builds the empty-values report tree. GetFirstLevelItems asks the specification for keywords with
' empty values and, if any come back, hands them to ParseReportResults under a single first-level
' item. ParseReportResults keeps only visible keywords whose parent entity passes the
' ReportContent filter and groups them by parent entity. It then emits one second-level item per
' entity, sorted by title, with one description item per keyword, sorted by SortOrder.
' GetFirstLevelItems stores the content filter in a field, so ParseReportResults depends on being
' called from it.
Imports SollaZa.Reporting.ViewModels

Namespace Reporting.DataProviders

    ''' <summary>
    ''' Class for viewing empty clause values
    ''' </summary>
    Public Class EmptyValuesProvider
        Implements IReportDataProvider

        ''' <summary>
        ''' Set on each GetFirstLevelItems call and read by ParseReportResults, so an instance holds
        ''' only the filter of its latest call.
        ''' </summary>
        Private m_contentToUse As ReportContent

        ''' <summary>
        ''' Function to get the first level items required for this report
        ''' </summary>
        ''' <param name="objSpecification">Specification</param>
        ''' <param name="contentToUse">Content to report on</param>
        ''' <returns>List of FirstLevelItemViewModels</returns>
        Public Function GetFirstLevelItems(ByVal objSpecification As DorvaBex.Specification, ByVal contentToUse As ReportContent) As List(Of FirstLevelItemViewModel) Implements IReportDataProvider.GetFirstLevelItems
            Dim lstFirstLevelItems As New List(Of FirstLevelItemViewModel)
            Dim objFirstLevelItem As FirstLevelItemViewModel

            m_contentToUse = contentToUse

            ' Get the results
            Dim arrEmptyKeywordValues As DorvaBex.Keyword() = objSpecification.GetEmptyKeywordValues()
            ' An empty array yields an empty list. Otherwise the item is added even when the
            ' filter in ParseReportResults accepts no keyword, which leaves it with no
            ' second-level items.
            If arrEmptyKeywordValues.Length > 0 Then
                objFirstLevelItem = New FirstLevelItemViewModel()
                objFirstLevelItem.Title = "Empty values"
                ParseReportResults(objFirstLevelItem, arrEmptyKeywordValues)
                lstFirstLevelItems.Add(objFirstLevelItem)
            End If

            Return lstFirstLevelItems
        End Function

        ''' <summary>
        ''' Parses the database results into 2nd and 3rd level items in the TreeView
        ''' </summary>
        ''' <param name="objFirstLevelItem">First level item</param>
        ''' <param name="objKeywords">Keywords</param>
        Private Sub ParseReportResults(ByRef objFirstLevelItem As FirstLevelItemViewModel, ByVal objKeywords As DorvaBex.Keyword())
            Dim objEntity As DorvaBex.Entity
            Dim objKeyword As DorvaBex.Keyword
            Dim objSecondLevelItem As SecondLevelItemViewModel
            Dim objThirdLevelItem As DescriptionItemViewModel
            Dim lstKeywords As List(Of DorvaBex.Keyword)
            Dim dicEntities As New Dictionary(Of Guid, DorvaBex.Entity)
            Dim dicKeywords As New Dictionary(Of Guid, List(Of DorvaBex.Keyword))

            For Each objKeyword In objKeywords
                ' Only check keywords if that's all we've asked for
                If objKeyword.KeywordStatus = DorvaBex.Keyword.KeywordStatuses.Visible Then
                    ' Only if it's in our list in include it
                    If m_contentToUse.AllContent = True Then
                        ' We're ok
                    Else
                        ' blnOk ends True when any category whose flag is True has the parent
                        ' entity's ID in its list, and a category whose flag is False is never
                        ' consulted. For example, with ShowPM True but the ID absent from PMIDs,
                        ' ShowSystems False, and ShowSchedules True with the ID in ScheduleIDs,
                        ' the keyword is kept.
                        Dim blnOk As Boolean = False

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

                        ' Rejected keywords are skipped before they can register their entity, so
                        ' an entity with no accepted keyword never gets a second-level item.
                        If blnOk = False Then
                            Continue For
                        End If
                    End If

                    ' Both dictionaries are keyed by EntityID and filled together, so every entity
                    ' in dicEntities has a keyword list for the lookup further down.
                    If dicEntities.ContainsKey(objKeyword.ParentEntity.EntityID) = False Then
                        dicEntities.Add(objKeyword.ParentEntity.EntityID, objKeyword.ParentEntity)
                    End If

                    If dicKeywords.ContainsKey(objKeyword.ParentEntity.EntityID) = False Then
                        lstKeywords = New List(Of DorvaBex.Keyword)
                        dicKeywords.Add(objKeyword.ParentEntity.EntityID, lstKeywords)
                    Else
                        lstKeywords = dicKeywords.Item(objKeyword.ParentEntity.EntityID)
                    End If
                    lstKeywords.Add(objKeyword)
                End If
            Next

            ' Sort the entities before adding them your sections
            For Each objEntity In (From e As DorvaBex.Entity In dicEntities.Values Order By e.Title).ToArray

                objSecondLevelItem = New SecondLevelItemViewModel(objFirstLevelItem)
                With objSecondLevelItem
                    .Tag = objEntity

                    ' The title is the entity title, plus a space and DisplaySuffix when a suffix
                    ' exists; for example, title "Pumps" with suffix "(2)" gives "Pumps (2)".
                    If String.IsNullOrEmpty(objEntity.DisplaySuffix) Then
                        .Title = String.Format("{0}", objEntity.Title)
                    Else
                        .Title = String.Format("{0} {1}", objEntity.Title, objEntity.DisplaySuffix)
                    End If

                    lstKeywords = dicKeywords.Item(objEntity.EntityID)

                    ' Keywords under one entity follow SortOrder, not the order in which the
                    ' specification returned them.
                    For Each objKeyword In (From k As DorvaBex.Keyword In lstKeywords Order By k.SortOrder)
                        objThirdLevelItem = New DescriptionItemViewModel()
                        With objThirdLevelItem
                            .Tag = objKeyword
                            ' The display name shows up to two ancestor keywords. A keyword C
                            ' whose parent is B, whose parent is A, shows as "A->B->C"; with only
                            ' parent B it shows as "B->C"; ancestors above A are not shown.
                            If objKeyword.ParentKeyword Is Nothing Then
                                .DisplayName = objKeyword.KeywordName
                            ElseIf objKeyword.ParentKeyword IsNot Nothing AndAlso objKeyword.ParentKeyword.ParentKeyword IsNot Nothing Then
                                .DisplayName = String.Format("{0}->{1}->{2}", objKeyword.ParentKeyword.ParentKeyword.KeywordName, objKeyword.ParentKeyword.KeywordName, objKeyword.KeywordName)
                            Else
                                .DisplayName = String.Format("{0}->{1}", objKeyword.ParentKeyword.KeywordName, objKeyword.KeywordName)
                            End If
                        End With
                        objSecondLevelItem.Descriptions.Add(objThirdLevelItem)
                    Next
                End With
                ' Every entity added here has at least one description, because entities only
                ' enter dicEntities together with an accepted keyword.
                objFirstLevelItem.SecondLevelItems.Add(objSecondLevelItem)
            Next
        End Sub

    End Class

End Namespace
