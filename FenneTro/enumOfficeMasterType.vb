''' <summary>
''' The clause types of an office master as the library navigator picks their icons: the stored
''' entity type (DorvaBex.Entity.enumEntityType) under the names of the office master kinds.
''' </summary>
Public Enum enumOfficeMasterType
    SystemOffice_Master = DorvaBex.Entity.enumEntityType.SystemOutline
    Performance_Level = DorvaBex.Entity.enumEntityType.SystemPerformance
    Product_Data_Sheet = DorvaBex.Entity.enumEntityType.ManufacturerProduct
    Custom_Made = DorvaBex.Entity.enumEntityType.Fabrication
    Execution = DorvaBex.Entity.enumEntityType.Execution
    Completion_Requirements = DorvaBex.Entity.enumEntityType.SystemCompletion
End Enum
