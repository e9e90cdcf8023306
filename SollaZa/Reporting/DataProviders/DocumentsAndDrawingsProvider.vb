' Builds a three-level report tree from the specification's report documents. It sorts them by
' type into Drawings, Documents and Bills of Quantities groups. Under each group, every document
' becomes an item whose children are the distinct entities its keywords point to, filtered by the
' report content settings. GetFirstLevelItems stores the settings in a field that
' ParseReportResults then reads, so the helper only works inside that call. Groups and documents
' that end up with no children are dropped.
Imports DorvaBex
Imports SollaZa.Reporting.ViewModels

Namespace Reporting.DataProviders
Public Class DocumentsAndDrawingsProvider
    Implements IReportDataProvider
    Private m_objSpecification As Specification
    ''' <summary>
    ''' Overwritten at the start of every GetFirstLevelItems call; ParseReportResults decides which
    ''' entities to include from this value.
    ''' </summary>
    Private m_contentToUse As ReportContent

    Public Function GetFirstLevelItems(objSpecification As Specification, contentToUse As ReportContent) As List(Of FirstLevelItemViewModel) Implements IReportDataProvider.GetFirstLevelItems
        Dim arrDrawings As New List(Of DrawingAndDocument)
        Dim arrDocuments As New List(Of DrawingAndDocument)
        Dim arrBillsOfQuantities As New List(Of DrawingAndDocument)
        Dim arrFinalItems As New List(Of FirstLevelItemViewModel)

        m_objSpecification = objSpecification
        m_contentToUse = contentToUse

        ' Order within each type is kept as returned; any type other than the three handled here
        ' is silently ignored.
        For Each objDocument In objSpecification.GetDocumentsForReport
            Select Case objDocument.Type
                Case DrawingAndDocument.enumDrawingAndDocumentTypes.Drawing
                    arrDrawings.Add(objDocument)
                Case DrawingAndDocument.enumDrawingAndDocumentTypes.Document
                    arrDocuments.Add(objDocument)
                Case DrawingAndDocument.enumDrawingAndDocumentTypes.BILL_OF_QUANTITIES
                    arrBillsOfQuantities.Add(objDocument)
            End Select
        Next

        ' Groups are emitted in the fixed order Drawings, Documents, Bills of Quantities, and a
        ' group appears only if at least one of its documents still has an entity after filtering.
        If arrDrawings.Count > 0 Then
            Dim objFirstLevelItem As New FirstLevelItemViewModel
            objFirstLevelItem.Title = "Drawings"
            ParseReportResults(objFirstLevelItem, arrDrawings)
            If objFirstLevelItem.SecondLevelItems.Count > 0 Then
                arrFinalItems.Add(objFirstLevelItem)
            End If
        End If

        If arrDocuments.Count > 0 Then
            Dim objFirstLevelItem As New FirstLevelItemViewModel
            objFirstLevelItem.Title = "Documents"
            ParseReportResults(objFirstLevelItem, arrDocuments)
            If objFirstLevelItem.SecondLevelItems.Count > 0 Then
                arrFinalItems.Add(objFirstLevelItem)
            End If
        End If

        If arrBillsOfQuantities.Count > 0 Then
            Dim objFirstLevelItem As New FirstLevelItemViewModel
            objFirstLevelItem.Title = "Bills of Quantities"
            ParseReportResults(objFirstLevelItem, arrBillsOfQuantities)
            If objFirstLevelItem.SecondLevelItems.Count > 0 Then
                arrFinalItems.Add(objFirstLevelItem)
            End If
        End If

        Return arrFinalItems
    End Function

    ''' <summary>
    ''' Fills objFirstLevelItem.SecondLevelItems with one item per document, each holding that
    ''' document's included entities, and skips documents left empty.
    ''' </summary>
    Private Sub ParseReportResults(ByRef objFirstLevelItem As FirstLevelItemViewModel, colDocuments As List(Of DrawingAndDocument))
        Dim arrSecondLevelItems As New List(Of SecondLevelItemViewModel)
        Dim objSecondLevelItem As SecondLevelItemViewModel

        For Each docCurrent In colDocuments
            ' Recreated per document, so duplicates are removed only within a document; the same
            ' entity can still appear under several documents.
            Dim dicEntityIDsAndThirdLevelItems As New Dictionary(Of Guid, ThirdLevelItemViewModel)

            objSecondLevelItem = New SecondLevelItemViewModel(objFirstLevelItem)
            ' Reference and title joined by a space, e.g. "A-101" and "Ground floor" give "A-101
            ' Ground floor".
            objSecondLevelItem.Title = docCurrent.Reference & " " & docCurrent.Title
            objSecondLevelItem.Tag = docCurrent
            arrSecondLevelItems.Add(objSecondLevelItem)

            ' Null keywords, excluded keywords and keywords in Draft status contribute nothing.
            Dim arrKeywordsInstances = docCurrent.Keywords.Where(Function(k) k IsNot Nothing AndAlso k.IsExcluded = False AndAlso k.KeywordStatus <> Keyword.KeywordStatuses.Draft)

            For Each kywdCurrent In arrKeywordsInstances
                Dim objThirdLevelItem As ThirdLevelItemViewModel = Nothing
                Dim objEntity As Entity = kywdCurrent.ParentEntity

                Dim includeEntity = False

                ' With AllContent every keyword's entity qualifies; otherwise the entity's ID
                ' string must be in at least one enabled list, e.g. ShowPM off and ShowSystems on
                ' with the ID in SystemIDs is enough.
                If m_contentToUse.AllContent Then
                    includeEntity = True
                ElseIf objEntity IsNot Nothing Then
                    If m_contentToUse.ShowPM Then
                        If m_contentToUse.PMIDs.Contains(objEntity.EntityID.ToString) Then
                            includeEntity = True
                        End If
                    End If
                    If m_contentToUse.ShowSystems Then
                        If m_contentToUse.SystemIDs.Contains(objEntity.EntityID.ToString) Then
                            includeEntity = True
                        End If
                    End If
                    If m_contentToUse.ShowSchedules Then
                        If m_contentToUse.ScheduleIDs.Contains(objEntity.EntityID.ToString) Then
                            includeEntity = True
                        End If
                    End If
                End If


                If includeEntity Then
                    ' Even under AllContent, a keyword without a parent entity, or whose entity is
                    ' parked or excluded, adds nothing.
                    If objEntity IsNot Nothing AndAlso objEntity.IsParked = False AndAlso objEntity.IsExcluded = False Then
                        objThirdLevelItem = New ThirdLevelItemViewModel
                        With objThirdLevelItem
                            .Title = objEntity.Title

                            If String.IsNullOrEmpty(objEntity.DisplaySuffix) = False Then
                                .Title &= " " & objEntity.DisplaySuffix
                            End If

                            .Tag = objEntity
                        End With

                        ' Two keywords on the same entity yield a single child; the first one seen
                        ' wins.
                        If Not dicEntityIDsAndThirdLevelItems.ContainsKey(objEntity.EntityID) Then
                            dicEntityIDsAndThirdLevelItems.Add(objEntity.EntityID, objThirdLevelItem)
                            objSecondLevelItem.ThirdLevelItems.Add(objThirdLevelItem)
                        End If
                    End If
                End If
            Next
        Next

        ' Done after the loop so documents keep their original order while empty ones are left
        ' out.
        For Each sli As SecondLevelItemViewModel In arrSecondLevelItems
            If sli.ThirdLevelItems.Count > 0 Then
                objFirstLevelItem.SecondLevelItems.Add(sli)
            End If
        Next
    End Sub
End Class
End Namespace
