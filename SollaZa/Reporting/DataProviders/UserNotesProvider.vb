' Groups the specification's user guidance notes that are attached to an entity under one
' top-level item per author. Each note whose entity passes the report content filter becomes a
' child item. Its title is built from the entity, the optional keyword and the note title, and it
' carries a one-line description taken from the first line of the note body. Author groups are
' created before the filter runs, so an author whose notes are all filtered out still appears with
' no children.
Imports DorvaBex
Imports SollaZa.Reporting.ViewModels

Namespace Reporting.DataProviders
Public Class UserNotesProvider
    Implements IReportDataProvider

    Private m_contentToUse As ReportContent

    Public Function GetFirstLevelItems(objSpecification As Specification, contentToUse As ReportContent) As List(Of FirstLevelItemViewModel) Implements IReportDataProvider.GetFirstLevelItems
        Dim arrFinalItems As New List(Of FirstLevelItemViewModel)
        Dim arrUserGuidance() As UserGuidance
        Dim objFirstLevelItem As FirstLevelItemViewModel = Nothing
        Dim objSecondLevelItem As SecondLevelItemViewModel = Nothing
        Dim objDescription As DescriptionItemViewModel = Nothing
        ' Used only to find an author's existing group; output order is arrFinalItems, i.e. the
        ' order in which each author is first met.
        Dim dicFirstLevelItems As New SortedDictionary(Of String, FirstLevelItemViewModel)

        arrUserGuidance = objSpecification.GetUserGuidance
        ' Notes without an entity are dropped here, which is what makes EntityID.Value below
        ' always available.
        arrUserGuidance = arrUserGuidance.Where(Function(ug) ug.EntityID.HasValue).ToArray

        m_contentToUse = contentToUse

        For Each objNote In arrUserGuidance
            ' Grouping ignores case, e.g. "abc" and "ABC" share one group; the display title comes
            ' from AddedByDID instead, and the group's Tag is that author's first note.
            Dim strUserName = objNote.AddedBy.ToUpper & " (this project)"

            If Not dicFirstLevelItems.ContainsKey(strUserName) Then
                objFirstLevelItem = New FirstLevelItemViewModel
                objFirstLevelItem.Title = objNote.AddedByDID
                objFirstLevelItem.Tag = objNote
                arrFinalItems.Add(objFirstLevelItem)
                dicFirstLevelItems.Add(strUserName, objFirstLevelItem)
            Else
                objFirstLevelItem = dicFirstLevelItems(strUserName)
            End If

            objSecondLevelItem = New SecondLevelItemViewModel(objFirstLevelItem)

            Dim strTitle = ""

            ' A note whose entity cannot be found is skipped entirely, though its author group
            ' already exists.
            Dim objEntity = objSpecification.GetEntityByID(objNote.EntityID.Value)

            If objEntity IsNot Nothing Then

                Dim includeEntity = False


                ' Same rule as the documents provider: AllContent takes everything, otherwise the
                ' ID must be in any enabled list.
                If m_contentToUse.AllContent Then
                    includeEntity = True
                Else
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
                    ' E.g. entity "Wall", suffix "(W1)", keyword "Finish", note "Check" gives
                    ' "Wall (W1): Finish > Check"; an unknown keyword just omits the ": Finish"
                    ' part.
                    strTitle = objEntity.Title
                    If String.IsNullOrEmpty(objEntity.DisplaySuffix) = False Then
                        strTitle &= " " & objEntity.DisplaySuffix
                    End If

                    Dim objKeyword As Keyword = Nothing

                    If objNote.KeywordID.HasValue Then
                        objKeyword = objSpecification.GetKeywordByID(objNote.KeywordID.Value)
                        If objKeyword IsNot Nothing Then
                            strTitle &= ": " & objKeyword.KeywordName
                        End If
                    End If

                    strTitle &= " > " & objNote.Title

                    objSecondLevelItem.Title = strTitle
                    ' KeywordObject stays Nothing when the note has no keyword ID or the lookup
                    ' fails.
                    objSecondLevelItem.Tag = New UserNoteItemTag With {.EntityObject = objEntity, .KeywordObject = objKeyword}

                    objFirstLevelItem.SecondLevelItems.Add(objSecondLevelItem)

                    If String.IsNullOrEmpty(objNote.BodyXml) = False Then

                        Dim txtText As String = Nothing

                        ' Only the exact text "<Brk />" becomes a line break before parsing, and
                        ' just the text before the first break is kept, e.g. "<p>One<Brk
                        ' />Two</p>" shows "One"; a body that is not well-formed XML makes
                        ' XElement.Parse throw out of this method.
                        txtText = XElement.Parse(objNote.BodyXml.Replace("<Brk />", vbLf)).Value
                        If Not String.IsNullOrEmpty(txtText) AndAlso txtText.Contains(vbLf) Then
                            txtText = txtText.Substring(0, txtText.IndexOf(vbLf))
                        End If

                        objDescription = New DescriptionItemViewModel
                        objDescription.DisplayName = txtText
                        objDescription.Tag = objNote
                        objSecondLevelItem.Descriptions.Add(objDescription)
                    End If
                End If
            End If
        Next

        Return arrFinalItems
    End Function
End Class
End Namespace
