''' <summary>
''' Builds display text for clauses and editors. A clause label joins classification, title and the
''' tag text from ConcatonateTags, then trims it to a length limit. GetEditorTitleFromGuid picks a
''' lookup from the editor name's prefix and resolves the Guid against the specification's cached
''' schedules, classification items or entities, or returns a fixed label.
''' </summary>
Public Class StringOperations

#Region "Constructor"
#End Region

#Region "Methods"

    ''' <summary>
    ''' Example: ("A10", "Title", {"x","y"}, 10) builds "A10 Title - x; y" (16 chars), keeps the
    ''' first 7 and appends "...", giving "A10 Tit..." of exactly maxLength characters.
    ''' </summary>
    Public Shared Function GenerateClauseInfoString(ByVal clauseClassification As String, ByVal clauseTitle As String, ByVal clauseTags As List(Of String), ByVal maxLength As Integer) As String
        Dim result As String = clauseClassification + " " + clauseTitle
        If (clauseTags.Any) Then
            result += " - " + ConcatonateTags(clauseTags)
        End If
        ' A maxLength of zero or less turns truncation off.
        If (result.Length > maxLength AndAlso maxLength > 0) Then
            result = result.Substring(0, maxLength - 3) + "..."
        End If
        Return result
    End Function

    ''' <summary>
    ''' An empty list gives an empty string; {"a","b","c"} gives "a; b; c", since the separator is
    ''' skipped after the last tag.
    ''' </summary>
    Public Shared Function ConcatonateTags(ByVal tags As List(Of String)) As String
        Dim tagText As String = String.Empty
        If (tags.Any) Then
            For i As Integer = 0 To tags.Count - 1
                Dim tag As String = tags(i)
                tagText += tag
                If (i <> tags.Count - 1) Then
                    tagText += "; "
                End If
            Next
        End If
        Return tagText
    End Function

    Public Shared Function CompressString(inputString As String, leftHandCount As Integer, rightHandCount As Integer) As String
        Dim lhs As String = inputString.Substring(0, leftHandCount)
        ' rhs is the text from index rightHandCount to the end, not a count of trailing
        ' characters.
        Dim rhs As String = inputString.Substring(rightHandCount)

        Return String.Format("{0}... {1}", lhs, rhs)

    End Function

    Public Shared Function GetEditorTitleFromGuid(ByVal spec As DorvaBex.Specification, editorName As String, editorGuid As Guid) As String

        Dim objectName As String = String.Empty
        ' Only the part before the first underscore chooses the branch, so "Sched_x" matches
        ' "Sched"; a name with no underscore is matched whole.
        Select Case editorName.Split("_"c).FirstOrDefault()


            Case "Sched"
                objectName = spec.CacheAccessor.Read(Of DorvaBex.Schedule)().ToList().Where(Function(x) x.ScheduleID = editorGuid).FirstOrDefault().Title


            Case "ProjectDetails"
                ' A Guid matching none of these labels leaves objectName empty, and that empty
                ' string is returned.
                Select Case editorGuid
                    Case spec.JobDetailsEditorId
                        Return "General job details"
                    Case spec.SpaceEditorId
                        Return "Spaces"
                    Case spec.DocumentsEditorId
                        Return "Documents"
                End Select


            Case "Scope"
                objectName = "the specification outline"

            Case "WorkSection"
                objectName = spec.CacheAccessor.Read(Of DorvaBex.ClassificationItem)().ToList().Where(Function(x) x.ClassificationItemID = editorGuid).FirstOrDefault().Title


            ' Any other prefix is looked up as an entity, whose title gets its display suffix
            ' appended when one is set.
            Case Else ' SPaces and subjobs
                Dim entity As DorvaBex.Entity = spec.CacheAccessor.Read(Of DorvaBex.Entity)().ToList().Where(Function(x) x.EntityID = editorGuid).FirstOrDefault()
                objectName = entity.Title
                If (Not String.IsNullOrEmpty(entity.DisplaySuffix)) Then
                    objectName += " " + entity.DisplaySuffix
                End If
        End Select

        Return objectName

    End Function

#End Region

End Class
