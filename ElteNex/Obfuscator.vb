Imports System.Text

''' <summary>
''' Wraps the token that the program sends with each web-service call (and to the web site), an
''' XML fragment made by the licensing code, into the form the services take: Base64 of its UTF-8
''' text, so that it travels as one plain string argument.
''' </summary>
Public NotInheritable Class Obfuscator

    Private Sub New()
    End Sub

    Public Shared Function Obfuscate(ByVal strText As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(strText))
    End Function
End Class

''' <summary>
''' The earlier name of <see cref="Obfuscator"/>, under which the usage-statistics logger
''' (QuadaTix) still wraps the licence and user it reports.
''' </summary>
Public NotInheritable Class ObfuscatorOld

    Private Sub New()
    End Sub

    Public Shared Function Obfuscate(ByVal strText As String) As String
        Return Obfuscator.Obfuscate(strText)
    End Function
End Class
