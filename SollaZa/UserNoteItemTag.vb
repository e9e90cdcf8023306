''' <summary>
''' Pairs a DorvaBex entity with a keyword in one object.
''' </summary>
Public Class UserNoteItemTag
    Public Property EntityObject As DorvaBex.Entity
    Public Property KeywordObject As DorvaBex.Keyword
End Class
