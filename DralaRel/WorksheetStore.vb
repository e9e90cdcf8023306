''' <summary>
''' Holds the four row lists for the COBie Type, Contact, System and Attribute sheets. Each list
''' item is a plain property bag describing one row, and the worksheet logic returns one of these
''' stores for the loader and the report to read.
''' </summary>
Public Class WorksheetStore
    Public Property TypeWorksheet As List(Of TypeWorksheetStore)
    Public Property ContactWorksheet As List(Of ContactWorksheetStore)
    Public Property SystemWorksheet As List(Of SystemWorksheetStore)
    Public Property AttributeWorksheet As List(Of AttributeWorksheetStore)
End Class

''' <summary>
''' One Attribute-sheet row; SheetName and RowName point to the row the attribute belongs to, and
''' CreatedOn is kept as text.
''' </summary>
Public Class AttributeWorksheetStore
    Public Property Name As String
    Public Property CreatedBy As String
    Public Property CreatedOn As String
    Public Property Category As String
    Public Property SheetName As String
    Public Property RowName As String
    Public Property Value As String
    Public Property ExtSystem As String
    Public Property ExtObject As String
    Public Property ExtIdentifier As String
End Class

''' <summary>
''' One System-sheet row; ComponentName links the system to a component.
''' </summary>
Public Class SystemWorksheetStore
    Public Property Name As String
    Public Property CreatedBy As String
    Public Property CreatedOn As String
    Public Property Category As String
    Public Property ComponentName As String
    Public Property ExtSystem As String
    Public Property ExtObject As String
    Public Property ExtIdentifier As String
    Public Property Description As String
End Class
