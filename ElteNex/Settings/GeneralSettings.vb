Imports QUAVOVEXSpecificationUtil

Namespace Settings

    Public Class GeneralSettings
        Private Const REGLOC_GENERAL_SETTINGS = "Software\QUAVOVEX\QUAVOVEX Create\Options"
        Private Const REGNAME_INSTALL_LOCATION As String = "InstallLocation"

        ''' <summary>Install Location from HKLM</summary>
        Public Shared ReadOnly Property InstallLocation As String
            Get
                ' Seeds the lookup with the full path of the running executable. That path is
                ' passed to ReadRegistry as the default when HKLM holds no InstallLocation value.
                Dim strInstallLocation As String = ""
                strInstallLocation = Application.ExecutablePath

                ' GetDirectoryName drops the last path segment of whatever comes back. With the
                ' fallback, Prog\Create\app.exe becomes Prog\Create. A registry value is trimmed
                ' the same way, so its final folder survives only if the value ends with a
                ' separator. The registry is read again on every access.
                Return System.IO.Path.GetDirectoryName(RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\QUAVOVEX\QUAVOVEX Create", REGNAME_INSTALL_LOCATION, strInstallLocation))
            End Get
        End Property

        Public Shared ReadOnly Property SupportEmailAddress As String
            Get
                ' This comes from the application's My.Settings, not from the registry.
                Return My.Settings.QUAVOVEXSupportEmailAddress
            End Get
        End Property

        ''' <summary>Dynamically Return Application Data\QUAVOVEX\QUAVOVEX Create path for current running user</summary>
        Public Shared ReadOnly Property AppDataFolder As String
            Get
                ' Builds the path of the per-user roaming Application Data folder with the product
                ' subfolder appended. Only the path is built; the folder is not created here.
                Return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "QUAVOVEX\QUAVOVEX Create")
            End Get
        End Property
        Public Shared ReadOnly Property LocalAppDataFolder As String
            Get
                ' Builds the same subfolder under the non-roaming Local Application Data folder of
                ' the current user.
                Return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "QUAVOVEX\QUAVOVEX Create")
            End Get
        End Property

    End Class
End Namespace
