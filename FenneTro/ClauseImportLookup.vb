''' <summary>
''' Keeps an in-memory list of clause lookup records and resolves a Guid to one of them.
''' AddOrUpdateEntity appends a record unless an equal one, compared field by field through
''' ClauseLookup.Equals, is already held, and it never replaces an existing entry. GetByID tries
''' EntityID first, then OfficeMasterID, then SourceID on records with no OfficeMasterID, then
''' SourceID where OfficeMasterID equals EntityID. It returns the first hit, or Nothing if no step
''' matches.
''' </summary>
Public Class ClauseImportLookup

    Private ImportedClausesList As New List(Of ClauseLookup)

    Public Sub AddOrUpdateEntity(ClauseLookiupToAdd As ClauseLookup)
        If ImportedClausesList.Where(Function(x) x.Equals(ClauseLookiupToAdd)).Select(Function(x) x).FirstOrDefault IsNot Nothing Then
            Exit Sub
        Else
            ImportedClausesList.Add(ClauseLookiupToAdd)
        End If
    End Sub

    Public Function GetByID(item As Guid) As ClauseLookup
        Dim foundby As ClauseLookup = Nothing

        foundby = ImportedClausesList.Where(Function(x) x.EntityID.Equals(item)).Select(Function(x) x).FirstOrDefault
        If foundby IsNot Nothing Then
            Return foundby
        End If

        foundby = ImportedClausesList.Where(Function(x) x.OfficeMasterID.Equals(item)).Select(Function(x) x).FirstOrDefault
        If foundby IsNot Nothing Then
            Return foundby
        End If

        foundby = ImportedClausesList.Where(Function(x) x.SourceID.Equals(item) And x.OfficeMasterID Is Nothing).Select(Function(x) x).FirstOrDefault
        If foundby IsNot Nothing Then
            Return foundby
        End If

        foundby = ImportedClausesList.Where(Function(x) x.SourceID.Equals(item)).Select(Function(x) x).FirstOrDefault
        ' Only the first SourceID match is tested here, so if its OfficeMasterID differs from its
        ' EntityID the lookup returns Nothing even when a later record in the list would pass.
        If foundby IsNot Nothing AndAlso foundby.OfficeMasterID = foundby.EntityID Then
            Return foundby
        End If

        Return Nothing
    End Function

End Class

Public Class ClauseLookup

    Public Property SourceID As Guid
    Public Property OfficeMasterID As Guid?
    Public Property EntityID As Guid
    Public Property TitleOveride As String

    Public Overloads Function Equals(other As ClauseLookup) As Boolean

        Dim ClausesEqual As Boolean = True

        If Not other.SourceID.Equals(Me.SourceID) Then ClausesEqual = False

        ' When both OfficeMasterID values are Nothing the comparison is skipped, so two unset
        ' values count as equal.
        If other.OfficeMasterID IsNot Nothing OrElse Me.OfficeMasterID IsNot Nothing Then
            If Not other.OfficeMasterID.Equals(Me.OfficeMasterID) Then ClausesEqual = False
        End If

        If Not other.EntityID.Equals(Me.EntityID) Then ClausesEqual = False

        Return ClausesEqual
    End Function

End Class
