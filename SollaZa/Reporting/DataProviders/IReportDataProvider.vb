Imports DorvaBex
Imports SollaZa.Reporting.ViewModels

Namespace Reporting.DataProviders
''' <summary>
''' Interface api for classes will provide reporting data.
''' </summary>
Public Interface IReportDataProvider

  ''' <summary>
  ''' Returns the top-level report items built from the given specification and content.
  ''' </summary>
  Function GetFirstLevelItems(objSpecification As Specification, contentToUse As ReportContent) As List(Of FirstLevelItemViewModel)

End Interface
End Namespace
