''' <summary>
''' Exception raised when a keyword update or move cannot be carried out.
''' </summary>
Public Class KeywordUpdateException
    Inherits Exception

    Public Sub New(strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(ex As Exception)
        MyBase.New(ex.Message, ex)
    End Sub

End Class
