' Declares three private Integer-backed enums used only within this class.
Partial Public Class QUAVOVEXFatController
  Implements IDisposable, INBSUIManager


#Region "Private Enums"

  Private Enum ServiceMessageResult As Integer
    BlockSoftware = 0
    ReadOnlyMode = 1
    ContinueLogIn = 2
  End Enum

  Private Enum ValidateStatus As Integer
    None = 0
    SpecUpToDate = 1
    SpecOutOfDate = 2
    SpecCheckingForUpdates = 3
    SpecSuppressed = 4
    ''' <summary>
    ''' Members with no explicit value continue from the previous one, so OMUpToDate is 5,
    ''' OMOutOfDate 6, OMCheckingForUpdates 7.
    ''' </summary>
    OMUpToDate
    OMOutOfDate
    OMCheckingForUpdates
  End Enum

  Private Enum PageToDispay As Integer
    ''' <summary>
    ''' Numbering starts at 1, so an uninitialised variable of this type (0) matches no member.
    ''' </summary>
    DefaultPage = 1
    OfficePermissionsPage = 2
    MyPermissionsPage = 3
    ModifyMyDetails = 4
  End Enum

#End Region

End Class
