Imports Microsoft.Win32

Namespace Settings

    Public MustInherit Class WindowsSettings
        ''' <summary>
        ''' This is public so other code can read the same Windows Explorer key. The key belongs to
        ''' Windows, not to this product.
        ''' </summary>
        Public Const REGLOC_EXPLORER_ADVANCED As String = "Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced"
        Public Const REGNAME_EXPLORER_ADVANCED_HIDE_FILE_EXT As String = "HideFileExt"

        Public Const DEFAULT_LAYOUT_FILE_NAME As String = "DefaultLayout.config"

        ''' <summary>Current user visible file extensions in Windows Explorer</summary>
        Public Shared ReadOnly Property HideFileExt As Boolean
            Get
                Dim bHideFileEXt As Boolean = False

                ' A missing HideFileExt defaults to 1, so extensions count as hidden, matching the
                ' default Windows setup. Only a stored 1 gives True; 0 or any other value gives
                ' False.
                If RegistryUtilities.ReadRegistry(Registry.CurrentUser, REGLOC_EXPLORER_ADVANCED, REGNAME_EXPLORER_ADVANCED_HIDE_FILE_EXT, 1) = 1 Then bHideFileEXt = True
                Return bHideFileEXt
            End Get

        End Property

    End Class

End Namespace
