Imports System.Runtime.CompilerServices

Module XElementExtensionMethods

    ''' <summary>
    ''' The value of the element's attribute of that name; Nothing when it has none.
    ''' </summary>
    <Extension()>
    Public Function AttributeValue(ByVal element As XElement, ByVal name As XName) As String
        Dim objAttribute As XAttribute = element.Attribute(name)
        Return If(objAttribute Is Nothing, Nothing, objAttribute.Value)
    End Function

End Module
