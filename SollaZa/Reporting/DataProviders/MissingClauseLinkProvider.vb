Imports SollaZa.Reporting.ViewModels

Namespace Reporting.DataProviders

    ''' <summary>
    ''' Class for viewing Clauses that have linked an QUAVOVEX clause but can't find that clause
    ''' </summary>
    Public Class MissingClauseLinkProvider
        Implements IReportDataProvider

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
            Dim lstKeywordsWithBrokenClauseLinks As List(Of DorvaBex.Keyword) = objSpecification.GetKeywordsWithBrokenLinks(Nothing)
            ' This is true when the list has at least one keyword, so no group is created when
            ' there are no broken links.
            If Not lstKeywordsWithBrokenClauseLinks.Any = False Then
                objFirstLevelItem = New FirstLevelItemViewModel()
                objFirstLevelItem.Title = "Broken clause links"
                ParseReportResults(objFirstLevelItem, lstKeywordsWithBrokenClauseLinks.ToArray(), objSpecification)
                lstFirstLevelItems.Add(objFirstLevelItem)
            End If
            Return lstFirstLevelItems
        End Function

        ''' <summary>
        ''' Parses the database results into 2nd and 3rd level items in the TreeView
        ''' </summary>
        ''' <param name="objFirstLevelItem">First level item</param>
        ''' <param name="objKeywordsFound">Keywords</param>
        Private Sub ParseReportResults(ByRef objFirstLevelItem As FirstLevelItemViewModel, ByVal objKeywordsFound As DorvaBex.Keyword(), ByVal objSpecification As DorvaBex.Specification)
            ' Every keyword returned with a parent entity is listed. No KeywordStatus check or
            ' content-area filter is applied here.
            Dim objEntity As DorvaBex.Entity
            Dim objKeyword As DorvaBex.Keyword
            Dim objSecondLevelItem As SecondLevelItemViewModel
            Dim objThirdLevelItem As DescriptionItemViewModel
            Dim lstKeywords As List(Of DorvaBex.Keyword)
            Dim dicEntities As New Dictionary(Of Guid, DorvaBex.Entity)
            Dim dicKeywords As New Dictionary(Of Guid, List(Of DorvaBex.Keyword))

            ' Loop through the results adding an ID to the list for each unique Entity found
            For Each objKeyword In objKeywordsFound
                If objKeyword.ParentEntity Is Nothing Then Continue For

                ' Add the Entity
                If dicEntities.ContainsKey(objKeyword.ParentEntity.EntityID) = False Then
                    ' An entity is stored once, however many of its keywords have broken links.
                    dicEntities.Add(objKeyword.ParentEntity.EntityID, objKeyword.ParentEntity)
                End If

                'Add the Keyword against the corresponding entity
                If dicKeywords.ContainsKey(objKeyword.ParentEntity.EntityID) = False Then
                    lstKeywords = New List(Of DorvaBex.Keyword)

                    dicKeywords.Add(objKeyword.ParentEntity.EntityID, lstKeywords)
                Else
                    lstKeywords = dicKeywords.Item(objKeyword.ParentEntity.EntityID)
                End If
                lstKeywords.Add(objKeyword)

            Next

            ' Sort the entities before adding them your sections
            For Each objEntity In (From e As DorvaBex.Entity In dicEntities.Values Order By e.Title).ToArray

                ' Sections come in entity Title order, and keywords within each section in
                ' SortOrder.
                objSecondLevelItem = New SecondLevelItemViewModel(objFirstLevelItem)
                With objSecondLevelItem
                    .Tag = objEntity

                    ' This report builds the title from Suffix, whereas the empty-values report
                    ' uses DisplaySuffix.
                    If String.IsNullOrEmpty(objEntity.Suffix) Then
                        .Title = String.Format("{0}", objEntity.Title)
                    Else
                        .Title = String.Format("{0} {1}", objEntity.Title, objEntity.Suffix)
                    End If

                    lstKeywords = dicKeywords.Item(objEntity.EntityID)

                    For Each objKeyword In (From k As DorvaBex.Keyword In lstKeywords Order By k.SortOrder)
                        objThirdLevelItem = New DescriptionItemViewModel()
                        With objThirdLevelItem
                            .Tag = objKeyword
                            ' Only the keyword's own name is shown, without the parent path used
                            ' in the empty-values report.
                            .DisplayName = objKeyword.KeywordName
                        End With
                        objSecondLevelItem.Descriptions.Add(objThirdLevelItem)
                    Next
                End With
                objFirstLevelItem.SecondLevelItems.Add(objSecondLevelItem)
            Next

        End Sub

    End Class

End Namespace
