''' <summary>
''' Thrown when a keyword id change breaks the level rules; its constructors forward nothing, a
''' message, or a message and inner exception to Exception.
''' </summary>
<Obsolete("This needs refactoring for 1.5 - calls deprecated functionality", True)>
Public Class KeywordUpdateException
    Inherits Exception

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(message As String, inner As Exception)
        MyBase.New(message, inner)
    End Sub
End Class
