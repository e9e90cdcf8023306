' Comparers for sorting. Two of them order DotNetBar items by Text and manufacturers by
' ManufacturerName using String.CompareTo; if the comparison throws, they log a warning and return
' 0. IntegerComparer orders ascending but never returns 0 for any pair.
Imports QUAVOVEXLogging

Namespace Util
Public Class BaseItemComparer
    Implements IComparer(Of DevComponents.DotNetBar.BaseItem)


    Public Function Compare(x As DevComponents.DotNetBar.BaseItem, y As DevComponents.DotNetBar.BaseItem) As Integer Implements System.Collections.Generic.IComparer(Of DevComponents.DotNetBar.BaseItem).Compare
        Try
            ' If x or x.Text is Nothing, this throws and the pair is treated as equal; a Nothing
            ' y.Text sorts first without throwing.
            Return x.Text.CompareTo(y.Text)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try


        Return 0
    End Function
End Class

Public Class ManufacturerComparer
    Implements IComparer(Of DorvaBex.Manufacturer)


    Public Function Compare(x As DorvaBex.Manufacturer, y As DorvaBex.Manufacturer) As Integer Implements System.Collections.Generic.IComparer(Of DorvaBex.Manufacturer).Compare
        Try
            Return x.ManufacturerName.CompareTo(y.ManufacturerName)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try


        Return 0
    End Function
End Class


Public Class IntegerComparer
    Implements IComparer(Of Integer)

    Public Function Compare(intX As Integer, intY As Integer) As Integer Implements System.Collections.Generic.IComparer(Of Integer).Compare

        Dim intRet As Integer
        Try
            intRet = intX.CompareTo(intY)

            ' Equal values report 1, so Compare(5, 5) gives 1 and no pair is ever judged equal.
            If intRet = 0 Then
                intRet = 1
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try

        Return intRet

    End Function


End Class

End Namespace
