''' <summary>
''' One row of the code-mapping report.
''' </summary>
Public Class MappedItemForReport
    Public Property QUAVOVEXCode As String
    Public Property Title As String
    'Entity Name and clause title
    Public Property SystemBelongsTo As Dictionary(Of String, String)
End Class
''' <summary>
''' Report rows split into four lists by how each code mapped.
''' </summary>
Public Class MappingExceptionForReport

    Public Property OneToOne As List(Of MappedItemForReport)
    Public Property OneToMany As List(Of MappedItemForReport)
    ' Only the WS which have 3 digit codes. ex: FSO1023,FS000
    Public Property ValidQUAVOVEX As List(Of MappedItemForReport) 'Wolkstation that is not present in CodeCheckList
    ' Any code that is not recognised as a valid QUAVOVEX nor an WS with missing codes.
    Public Property Unrecognised As List(Of MappedItemForReport)
End Class
