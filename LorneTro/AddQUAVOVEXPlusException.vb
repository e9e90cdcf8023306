''' <summary>
''' Custom exception type offering a parameterless and a message-only constructor.
''' </summary>
Public Class AddQUAVOVEXPlusException
    Inherits Exception

    Public Sub New()
    End Sub

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class
