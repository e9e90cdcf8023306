''' <summary>
''' Holds a clause title with a Word bookmark name built from a new GUID with a leading underscore,
''' so two instances with the same title still get different bookmarks.
''' </summary>
Public Class ClauseDetail

    Private _title As String
    Private _wordBookmark As String

    Public ReadOnly Property Title As String
        Get
            Return _title
        End Get
    End Property

    Public ReadOnly Property WordBookmark As String
        Get
            Return _wordBookmark
        End Get
    End Property

    Public Sub New(clauseTitle As String)
        _title = clauseTitle
        _wordBookmark = GenerateBookmark(clauseTitle)
    End Sub

    Private Function GenerateBookmark(title As String) As String
        Return String.Format("_{0}", Guid.NewGuid.ToString)
    End Function
End Class
