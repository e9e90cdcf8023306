''' <summary>
''' Declares the steps of an Excel exporter: initialise a document, create a template or
''' spreadsheet, and set a file path, reporting a Boolean.
''' </summary>
Public Interface IExcelExporter

    Sub InitialiseDocument()
    Sub CreateTemplate()
    Sub CreateSpreadsheet()
    Function InitialiseFilepath(filename As String) As Boolean

End Interface
