' Fetches all user notes for a licence token from the guidance web service once, in the
' constructor, then maps them on demand into OMContent_UserNotes records. No exception from the
' service call is caught, so a failing call makes construction fail.
Imports ElteNex
Imports ElteNex.Settings

Public Class GenerateUserNotesData

    Private _licenceToken As String
    Private _userNotes As List(Of QUAVOVEXOnlineService.ContentIndexUserNote)

    Public Sub New(liceneToken As String)
        _licenceToken = liceneToken
        _userNotes = GetUserNotesInternal()
    End Sub

    Private Function GetUserNotesInternal() As List(Of QUAVOVEXOnlineService.ContentIndexUserNote)
        Using client As New QUAVOVEXOnlineService.UserGuidanceClient(OnlineResourceSettings.WebServiceEndpointName_UserGuidance)
            Return client.GetAllGuidanceCommentsForContentIndex(_licenceToken).ToList
        End Using
    End Function

    ''' <summary>
    ''' The count is added to the tracker's iteratedCount once, after the loop, so progress jumps by
    ''' the number of notes instead of rising note by note.
    ''' </summary>
    Friend Function GetUserNotes(ByVal progressValues As ProgressTracker) As List(Of OMContent_UserNotes)
        Dim listOfNotes As New List(Of OMContent_UserNotes)
        Dim i As Integer = 0
        For Each note In _userNotes
            listOfNotes.Add(LoadData(note))
            i += 1
        Next
        progressValues.iteratedCount += i
        Return listOfNotes
    End Function

    Private Function LoadData(note As QUAVOVEXOnlineService.ContentIndexUserNote) As OMContent_UserNotes
        Dim userNote As New OMContent_UserNotes
        userNote.ClauseReference = DetermineClauseReference(note.ClassificationID)
        userNote.ClauseTitle = note.ClauseTitle
        userNote.NoteTitle = note.Title
        userNote.Note = note.UserNoteText
        userNote.LastModified = note.DateUpdated
        userNote.ModifiedBy = note.UpdatedBy
        ' A missing IsImportant value counts as False.
        If note.IsImportant.GetValueOrDefault() Then
            userNote.Flag = "Important"
        Else
            userNote.Flag = String.Empty
        End If
        Return userNote
    End Function

    ''' <summary>
    ''' With four or more underscore-separated parts, the first four form the reference and the rest
    ''' are dropped: "A_B_C_D_E" gives "A-B-C/D". With fewer parts, every underscore becomes a
    ''' hyphen: "A_B" gives "A-B".
    ''' </summary>
    Private Function DetermineClauseReference(clause As String) As String
        Dim classification() As String = clause.Split("_")
        If classification.Any AndAlso classification.Count >= 4 Then
            Return String.Format("{0}-{1}-{2}/{3}", classification(0), classification(1), classification(2), classification(3))
        Else
            Return clause.Replace("_", "-")
        End If
    End Function

End Class
