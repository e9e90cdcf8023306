' Names eight report kinds, numbered from zero in declared order, so MissingClauseLink is 7.
Namespace Reporting
Public Enum ReportTypes
  ContractorChoice
  ExternalReferences
  UserGuidance
  DocumentsAndDrawings
  Manufacturers
  OtherSpecialValues
  EmptyValues

  MissingClauseLink
End Enum
End Namespace
