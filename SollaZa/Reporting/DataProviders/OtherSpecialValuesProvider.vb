' Builds the report sections for keywords marked as existing or as manufacturer's standard. Both
' modes are fetched in one query. Each mode becomes a titled first-level item when it has
' keywords, and the item is kept only if parsing yields at least one entity. ParseReportResults
' groups visible keywords under their parent entity, then applies the content filter to each
' entity. It emits entities sorted by title, each with its keywords sorted by SortOrder. The
' content settings reach the parser through a field set at the start of GetFirstLevelItems.
Imports DorvaBex

Namespace Reporting.DataProviders
    Public Class OtherSpecialValuesProvider
        Implements IReportDataProvider


        ''' <summary>
        ''' Set by GetFirstLevelItems before any parsing, and read by ParseReportResults for the
        ''' current call.
        ''' </summary>
        Private m_contentToUse As ReportContent

        Public Function GetFirstLevelItems(ByVal objSpecification As DorvaBex.Specification, ByVal contentToUse As ReportContent) As System.Collections.Generic.List(Of ViewModels.FirstLevelItemViewModel) Implements IReportDataProvider.GetFirstLevelItems
            Dim items As New List(Of ViewModels.FirstLevelItemViewModel)

            ' Reused for both sections, but each branch assigns a new instance, so the two
            ' sections never share an object.
            Dim firstLevelItemVM As ViewModels.FirstLevelItemViewModel

            Dim keywordList As New List(Of Integer)
            keywordList.Add(DorvaBex.Keyword.enumSelectionMode.Existing)
            keywordList.Add(DorvaBex.Keyword.enumSelectionMode.Manufacturer)

            'get all citations that contain the only one items
            m_contentToUse = contentToUse
            Dim reportResults As List(Of DorvaBex.Keyword) = objSpecification.GetKeywordsBySelectionModeList(keywordList).ToList
            Dim existingWorkResults() As DorvaBex.Keyword = (From k In reportResults Where k.SelectionMode = DorvaBex.Keyword.enumSelectionMode.Existing).ToArray

            ' Sections come in a fixed order, Existing before Manufacturer's standard, and a mode
            ' with no keywords is skipped.
            If existingWorkResults.Length > 0 Then
                firstLevelItemVM = New ViewModels.FirstLevelItemViewModel
                firstLevelItemVM.Title = "Existing"
                ParseReportResults(firstLevelItemVM, existingWorkResults)
                If firstLevelItemVM.SecondLevelItems.Count > 0 Then
                    items.Add(firstLevelItemVM)
                End If
            End If

            Dim manufacturerWorkResults() As DorvaBex.Keyword = (From k In reportResults Where k.SelectionMode = DorvaBex.Keyword.enumSelectionMode.Manufacturer).ToArray

            If manufacturerWorkResults.Length > 0 Then
                firstLevelItemVM = New ViewModels.FirstLevelItemViewModel
                firstLevelItemVM.Title = "Manufacturer's standard"
                ParseReportResults(firstLevelItemVM, manufacturerWorkResults)
                If firstLevelItemVM.SecondLevelItems.Count > 0 Then
                    items.Add(firstLevelItemVM)
                End If
            End If
            Return items
        End Function

        Private Sub ParseReportResults(ByRef objFirstLevelItem As SollaZa.Reporting.ViewModels.FirstLevelItemViewModel, ByVal objKeywords() As DorvaBex.Keyword)
            Dim entDict As New Dictionary(Of Guid, DorvaBex.Entity)
            Dim keyDict As New Dictionary(Of Guid, List(Of DorvaBex.Keyword))

            For Each keyword As DorvaBex.Keyword In objKeywords

                If keyword.KeywordStatus = DorvaBex.Keyword.KeywordStatuses.Visible Then
                    ' Keywords without a parent entity are dropped before grouping. Both
                    ' dictionaries are therefore keyed by the same parent EntityID values, and the
                    ' lookup in the output pass always finds a list.
                    If keyword.ParentEntity Is Nothing Then Continue For

                    If Not entDict.ContainsKey(keyword.ParentEntity.EntityID) Then
                        entDict.Add(keyword.ParentEntity.EntityID, keyword.ParentEntity)
                    End If

                    Dim keywords As List(Of DorvaBex.Keyword)
                    If Not keyDict.ContainsKey(keyword.ParentEntity.EntityID) Then
                        keywords = New List(Of DorvaBex.Keyword)
                        keyDict.Add(keyword.ParentEntity.EntityID, keywords)
                    Else
                        keywords = keyDict.Item(keyword.ParentEntity.EntityID)
                    End If

                    keywords.Add(keyword)
                End If
            Next

            For Each objEntity As DorvaBex.Entity In (From e As DorvaBex.Entity In entDict.Values Order By e.Title).ToArray

                Dim allowEntity As Boolean = False
                ' Here the filter tests the entity's own EntityID, as a string, rather than each
                ' keyword, against the enabled PM, system and schedule ID collections. AllContent
                ' admits every entity. Entities are admitted on this filter alone, since IsParked
                ' and IsExcluded are not consulted.
                If m_contentToUse.AllContent = True Then
                    allowEntity = True
                Else
                    If m_contentToUse.ShowPM = True Then
                        If m_contentToUse.PMIDs.Contains(objEntity.EntityID.ToString) Then
                            allowEntity = True
                        End If
                    End If
                    If Not allowEntity AndAlso m_contentToUse.ShowSystems = True Then
                        If m_contentToUse.SystemIDs.Contains(objEntity.EntityID.ToString) Then
                            allowEntity = True
                        End If
                    End If
                    If Not allowEntity AndAlso m_contentToUse.ShowSchedules = True Then
                        If m_contentToUse.ScheduleIDs.Contains(objEntity.EntityID.ToString) Then
                            allowEntity = True
                        End If
                    End If
                End If

                If allowEntity Then
                    Dim objSecondLevelItem As New Reporting.ViewModels.SecondLevelItemViewModel(objFirstLevelItem)
                    With objSecondLevelItem
                        .Tag = objEntity

                        ' A non-empty suffix is appended after a space, e.g. "Door" with "D1"
                        ' gives "Door D1".
                        If String.IsNullOrEmpty(objEntity.DisplaySuffix) Then
                            .Title = String.Format("{0}", objEntity.Title)
                        Else
                            .Title = String.Format("{0} {1}", objEntity.Title, objEntity.DisplaySuffix)
                        End If

                        For Each keyword As DorvaBex.Keyword In (From k As DorvaBex.Keyword In keyDict.Item(objEntity.EntityID) Order By k.SortOrder)
                            Dim descriptionItem As New ViewModels.DescriptionItemViewModel
                            With descriptionItem
                                .Tag = keyword
                                ' At most two ancestor levels are shown, e.g.
                                ' "Door->Finish->Colour", or "Finish->Colour" when there is no
                                ' grandparent.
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
