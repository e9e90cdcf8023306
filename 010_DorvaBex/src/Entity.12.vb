Partial Public MustInherit Class Entity
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable
    Implements IHasUserGuidance

#Region "Status Enum"
    ''' <summary>
    ''' Visible is 0, so an unassigned EntityStatus defaults to Visible.
    ''' </summary>
    Public Enum EntityStatus
        Excluded = -1
        Visible = 0
        Parked = 1
    End Enum
#End Region

#Region "Types Enum"
    ''' <summary>
    ''' The values are explicit and not contiguous (7 is unassigned), so don't treat them as a
    ''' zero-based index.
    ''' </summary>
    Public Enum enumEntityType
        Generic = -1
        SystemOutline = 0
        SystemPerformance = 1
        ManufacturerProduct = 2
        Fabrication = 3
        Execution = 4
        SystemCompletion = 5
        FacilitiesManagement = 6
        Preliminary = 8
        Worksection = 9
    End Enum
#End Region

End Class
