''' <summary>
''' An exporter that its caller releases when the export is over, whether it succeeded or not.
''' </summary>
Public Interface IExporter

    Sub Dispose()

End Interface
