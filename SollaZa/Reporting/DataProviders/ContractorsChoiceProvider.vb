' Builds the contractor-selection report sections. Keywords with the contractor's choice, submit
' proposals or contractor's design selection modes are fetched in one call and split by mode. Each
' mode that has keywords becomes a titled first-level item. ParseReportResults filters those
' keywords by visibility and by the content settings, then groups them under their parent entity
' as second-level items. Entities are sorted by title and each entity's keywords by SortOrder. The
' content settings reach the parser through a field, so GetFirstLevelItems must set it before
' parsing.
Namespace Reporting.DataProviders
    Public Class ContractorsChoiceProvider
        Implements IReportDataProvider

        ''' <summary>
        ''' Holds the content settings of the current GetFirstLevelItems call, which
        ''' ParseReportResults reads, so two overlapping calls on one instance would share them.
        ''' </summary>
        Private m_contentToUse As ReportContent

        Public Function GetFirstLevelItems(ByVal objSpecification As DorvaBex.Specification, ByVal contentToUse As ReportContent) As System.Collections.Generic.List(Of ViewModels.FirstLevelItemViewModel) Implements IReportDataProvider.GetFirstLevelItems
            Dim items As New List(Of ViewModels.FirstLevelItemViewModel)

            ' Modes go in as integers and come back mixed in one list, so the LINQ filters below
            ' split them out again.
            Dim keywordList As New List(Of Integer)
            keywordList.Add(DorvaBex.Keyword.enumSelectionMode.ContractorChoice)
            keywordList.Add(DorvaBex.Keyword.enumSelectionMode.SubmitProposals)
            keywordList.Add(DorvaBex.Keyword.enumSelectionMode.ContractorDesign)

            'get all citations that contain the only one items
            m_contentToUse = contentToUse
            Dim reportResults As List(Of DorvaBex.Keyword) = objSpecification.GetKeywordsBySelectionModeList(keywordList).ToList
            ' The order of these splits fixes the report order: contractor's choice, then submit
            ' proposals, then contractor's design.
            Dim contractorsChoiceWorkResults() As DorvaBex.Keyword = (From k In reportResults Where k.SelectionMode = DorvaBex.Keyword.enumSelectionMode.ContractorChoice).ToArray
            GetFirstLevelItem(contractorsChoiceWorkResults, "Contractor's choice", items)
            Dim submitProposalsWorkResults() As DorvaBex.Keyword = (From k In reportResults Where k.SelectionMode = DorvaBex.Keyword.enumSelectionMode.SubmitProposals).ToArray
            GetFirstLevelItem(submitProposalsWorkResults, "Submit proposals", items)
            Dim contractorsDesignWorkResults() As DorvaBex.Keyword = (From k In reportResults Where k.SelectionMode = DorvaBex.Keyword.enumSelectionMode.ContractorDesign).ToArray
            GetFirstLevelItem(contractorsDesignWorkResults, "Contractor's design", items)

            Return items
        End Function

        ''' <summary>
        ''' Adds a section only when the mode has keywords and at least one entity survives
        ''' ParseReportResults, so empty sections never appear.
        ''' </summary>
        Private Sub GetFirstLevelItem(ByVal keywords() As DorvaBex.Keyword, ByVal strTitle As String, ByRef firstLevelItemVMs As System.Collections.Generic.List(Of ViewModels.FirstLevelItemViewModel))
            If keywords.Length > 0 Then
                Dim firstLevelItemVM As New ViewModels.FirstLevelItemViewModel
                firstLevelItemVM.Title = strTitle
                ParseReportResults(firstLevelItemVM, keywords)
                If firstLevelItemVM.SecondLevelItems.Count > 0 Then
                    firstLevelItemVMs.Add(firstLevelItemVM)
                End If
            End If
        End Sub

        Private Sub ParseReportResults(ByRef objFirstLevelItem As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel, ByVal objKeywords() As DorvaBex.Keyword)
            ' entDict holds one entity per parent ID for the output pass, and keyDict gathers that
            ' parent's keywords in input order.
            Dim entDict As New Dictionary(Of Guid, DorvaBex.Entity)
            Dim keyDict As New Dictionary(Of Guid, List(Of DorvaBex.Keyword))

            For Each keyword As DorvaBex.Keyword In objKeywords

                If keyword.KeywordStatus = DorvaBex.Keyword.KeywordStatuses.Visible Then
                    Dim allowKeyword As Boolean = False
                    ' A keyword passes when AllContent is set, or when any enabled category lists
                    ' its parent entity ID as a string. With AllContent off and no category
                    ' enabled, nothing passes.
                    If m_contentToUse.AllContent = True Then
                        allowKeyword = True
                    Else
                        If m_contentToUse.ShowPM = True Then
                            If m_contentToUse.PMIDs.Contains(keyword.ParentEntityID.ToString) Then
                                allowKeyword = True
                            End If
                        End If
                        If Not allowKeyword AndAlso m_contentToUse.ShowSystems = True Then
                            If m_contentToUse.SystemIDs.Contains(keyword.ParentEntityID.ToString) Then
                                allowKeyword = True
                            End If
                        End If
                        If Not allowKeyword AndAlso m_contentToUse.ShowSchedules = True Then
                            If m_contentToUse.ScheduleIDs.Contains(keyword.ParentEntityID.ToString) Then
                                allowKeyword = True
                            End If
                        End If
                    End If

                    If allowKeyword Then
                        ' A keyword whose parent entity is Nothing is still grouped in keyDict but
                        ' never reaches entDict, so it is never shown.
                        If keyword.ParentEntity IsNot Nothing Then
                            If Not entDict.ContainsKey(keyword.ParentEntityID) Then
                                entDict.Add(keyword.ParentEntityID, keyword.ParentEntity)
                            End If
                        End If

                        Dim keywords As List(Of DorvaBex.Keyword)
                        If Not keyDict.ContainsKey(keyword.ParentEntityID) Then
                            keywords = New List(Of DorvaBex.Keyword)
                            keyDict.Add(keyword.ParentEntityID, keywords)
                        Else
                            keywords = keyDict.Item(keyword.ParentEntityID)
                        End If

                        keywords.Add(keyword)
                    End If
                End If
            Next

            For Each objEntity As DorvaBex.Entity In (From e As DorvaBex.Entity In entDict.Values Order By e.Title).ToArray
                If objEntity Is Nothing Then Continue For

                'Only show non-parked entities if not parked
                If Not objEntity.IsParked AndAlso Not objEntity.IsExcluded Then
                    Dim objSecondLevelItem As New Reporting.ViewModels.SecondLevelItemViewModel(objFirstLevelItem)
                    With objSecondLevelItem
                        .Tag = objEntity

                        ' The title is the entity title alone, or the title and suffix joined by a
                        ' space, e.g. "Door" with suffix "D1" gives "Door D1".
                        If String.IsNullOrEmpty(objEntity.DisplaySuffix) Then
                            .Title = String.Format("{0}", objEntity.Title)
                        Else
                            .Title = String.Format("{0} {1}", objEntity.Title, objEntity.DisplaySuffix)
                        End If

                        ' Entities are looked up by EntityID, while keyDict was keyed by each
                        ' keyword's ParentEntityID, so this relies on both being the same value.
                        For Each keyword As DorvaBex.Keyword In (From k As DorvaBex.Keyword In keyDict.Item(objEntity.EntityID) Order By k.SortOrder)
                            Dim descriptionItem As New ViewModels.DescriptionItemViewModel
                            With descriptionItem
                                .Tag = keyword
                                ' At most two ancestor levels are shown. "Colour" under "Finish"
                                ' under "Door" gives "Door->Finish->Colour", and with no
                                ' grandparent it gives "Finish->Colour".
                                If keyword.ParentKeyword Is Nothing Then
                                    .DisplayName = keyword.KeywordName
                                ElseIf keyword.ParentKeyword IsNot Nothing AndAlso keyword.ParentKeyword.ParentKeyword IsNot Nothing Then
                                    .DisplayName = String.Format("{0}->{1}->{2}", keyword.ParentKeyword.ParentKeyword.KeywordName, keyword.ParentKeyword.KeywordName, keyword.KeywordName)
                                Else
                                    .DisplayName = String.Format("{0}->{1}", keyword.ParentKeyword.KeywordName, keyword.KeywordName)
                                End If
                            End With
                            .Descriptions.Add(descriptionItem)
                        Next
                    End With
                    objFirstLevelItem.SecondLevelItems.Add(objSecondLevelItem)
                End If
            Next
        End Sub

    End Class
End Namespace
