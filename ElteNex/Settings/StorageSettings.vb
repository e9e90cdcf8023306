Imports QUAVOVEXSpecificationUtil

Namespace Settings

    Public MustInherit Class StorageSettings
        Private Const REGLOC_STORAGE_SETTINGS = "Software\QUAVOVEX\QUAVOVEX Create\Storage"
        Private Const REGNAME_STORAGE_DOCUMENTS As String = "Documents"

        Public Shared Property Documents As String
            Get
                ' With nothing stored, the current user's My Documents folder is returned. No
                ' check is made here that a stored path exists.
                Return RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_STORAGE_SETTINGS, REGNAME_STORAGE_DOCUMENTS, My.Computer.FileSystem.SpecialDirectories.MyDocuments)
            End Get
            Set(value As String)
                ' Whatever string is given is written without validation and becomes the folder
                ' the getter returns.
                RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_STORAGE_SETTINGS, REGNAME_STORAGE_DOCUMENTS, value)
            End Set
        End Property

    End Class

End Namespace
