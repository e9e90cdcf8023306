' Contract for saving a quick job built from a specification, returning a Boolean result.
Imports DorvaBex
Public Interface ICreateNewDocument

    Function SaveQuickJob(specification As Specification) As Boolean

End Interface
