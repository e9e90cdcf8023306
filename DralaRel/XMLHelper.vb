Imports System.Xml.Linq

''' <summary>
''' Reads from a sequence of elements as the XML axis properties do: the first element's value,
''' or the named attribute of the first element that has it; Nothing when there is none.
''' </summary>
Friend NotInheritable Class XMLHelper
    Friend Shared Function Value(elements As IEnumerable(Of XElement)) As String
        Dim first As XElement = elements.FirstOrDefault()
        Return If(first Is Nothing, Nothing, first.Value)
    End Function

    Friend Shared Function AttributeValue(elements As IEnumerable(Of XElement), name As XName) As String
        Return elements.Select(Function(e) e.Attribute(name)).Where(Function(a) a IsNot Nothing).Select(Function(a) a.Value).FirstOrDefault()
    End Function

    Friend Shared Function AttributeValue(element As XElement, name As XName) As String
        Return AttributeValue({element}, name)
    End Function
End Class
