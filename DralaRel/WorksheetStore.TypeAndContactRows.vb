''' <summary>
''' A row of the Type sheet; like the other rows, all values are strings.
''' </summary>
Public Class TypeWorksheetStore
    Public Property Name As String
    Public Property CreatedBy As String
    Public Property CreatedOn As String
    Public Property Category As String
    Public Property Description As String
    Public Property Manufacturer As String
    Public Property ModelNumber As String
    Public Property ExtSystem As String
    Public Property ExtObject As String
    Public Property ExtIdentifier As String
End Class

''' <summary>
''' A row of the Contact sheet, one per manufacturer.
''' </summary>
Public Class ContactWorksheetStore
    Public Property Email As String
    Public Property Company As String
    Public Property Phone As String
    Public Property Street As String
    Public Property PostalBox As String
    Public Property Town As String
    Public Property StateRegion As String
    Public Property PostalCode As String
    Public Property Country As String
    Public Property CreatedBy As String
    Public Property CreatedOn As String
    Public Property Category As String
    Public Property ExtSystem As String
    Public Property ExtObject As String
    Public Property ExtIdentifier As String
End Class
