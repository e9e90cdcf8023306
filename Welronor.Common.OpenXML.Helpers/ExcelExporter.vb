' Abstract base for Excel exporters that passes the export type to ExportBase.
Imports DocumentFormat.OpenXml.Packaging

Public MustInherit Class ExcelExporter
    Inherits ExportBase


    Protected Sub New(exportType As OpenXMLExportType)
        MyBase.New(exportType)
    End Sub


End Class
