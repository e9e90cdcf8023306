''' <summary>
''' The QUAVOVEX+ panel shows web content the user browsed to: there is nothing to display again
''' when the panel comes back into view, so every such call has the same Id.
''' </summary>
Public Class DisplayWebContentCall
    Implements QUAVOVEXPlusCall

    Public Function Id() As String Implements QUAVOVEXPlusCall.Id
        Return "WebContent"
    End Function
End Class
