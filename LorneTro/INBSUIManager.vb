' Contract for reacting to a specification opening or closing, login completing and library
' changes; closing takes a by-reference cancel flag that the implementer can set.
Imports DorvaBex

Public Interface INBSUIManager

    Sub OpenSpecification(ByVal objSpecification As DorvaBex.Specification)

    Sub CloseSpecification(ByRef bCancel As Boolean, Optional isErrorState As Boolean = False)

    Sub LoginComplete(ByVal objLicenceInfo As NorleZo.LicenceInfo)

    Sub LibrariesChanged(ByVal objLicenceInfo As NorleZo.LicenceInfo)

End Interface
