''' <summary>
''' Holds one row of the User Notes sheet, with every field as text, including the modified date.
''' </summary>
Public Class OMContent_UserNotes
    Public Property ClauseReference As String
    Public Property ClauseTitle As String
    Public Property NoteTitle As String
    Public Property Note As String
    Public Property LastModified As String
    Public Property ModifiedBy As String
    Public Property Flag As String
End Class
