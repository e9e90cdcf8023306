Imports System
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.IO


Namespace Settings

    Public Class SpellCheckerSettings

        ''' <summary>
        ''' Builds InstallLocation\Resources\Dictionaries\language\file. With the defaults and an
        ''' install folder Prog\Create, the result is
        ''' Prog\Create\Resources\Dictionaries\en_GB\en_GB.dic. InstallLocation reads the registry
        ''' on every call.
        ''' </summary>
        Public Shared ReadOnly Property HunspellDicPath(Optional strLanguage As String = "en_GB", Optional strFileName As String = "en_GB.dic") As String
            Get
                Return Path.Combine(Path.Combine(GeneralSettings.InstallLocation, "Resources", "Dictionaries"), Path.Combine(strLanguage, strFileName))
            End Get
        End Property

        ''' <summary>
        ''' This uses the same folder layout for the affix file. Passing the same language to both
        ''' properties gives a .dic and .aff pair from one folder.
        ''' </summary>
        Public Shared ReadOnly Property HunspellAffPath(Optional strLanguage As String = "en_GB", Optional strFileName As String = "en_GB.aff") As String
            Get
                Return Path.Combine(Path.Combine(GeneralSettings.InstallLocation, "Resources", "Dictionaries"), Path.Combine(strLanguage, strFileName))
            End Get
        End Property

        Public Shared ReadOnly Property CustomDictionaryPath(Optional strLanguage As String = "en_GB") As String
            Get
                ' The file sits directly in the Dictionaries folder, beside the language
                ' subfolders, as custom.dic.
                Return Path.Combine(Path.Combine(GeneralSettings.InstallLocation, "Resources", "Dictionaries"), "custom.dic")
            End Get
        End Property

        Public Shared ReadOnly Property QUAVOVEXDictionaryPath(Optional strLanguage As String = "en_GB") As String
            Get
                ' Like the custom dictionary, this sits directly in the Dictionaries folder, as
                ' quavovex.dic.
                Return Path.Combine(Path.Combine(GeneralSettings.InstallLocation, "Resources", "Dictionaries"), "quavovex.dic")
            End Get
        End Property


    End Class

End Namespace
