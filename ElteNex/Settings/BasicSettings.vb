' Exposes a handful of per-user application settings as shared properties stored under a single
' registry key in the current-user hive. Each getter reads the stored text through
' RegistryUtilities, supplies a default when the value is missing, and parses it. A value that
' fails to parse falls back to the type's default (False, 0 or 0.0) rather than to the supplied
' default. Setters write the value back under the same key and name.
Imports Microsoft.Win32

Namespace Settings
''' <summary>
''' MustInherit with only shared members, so it is used through the class name and is never
''' instantiated.
''' </summary>
Public MustInherit Class BasicSettings

    Private Const REGLOC_BASIC_SETTINGS As String = "Software\QUAVOVEX\QUAVOVEX Create\Basic"
    Private Const REGNAME_HIDESTARTPAGE As String = "HideStartPageOnDocOpen"
    Private Const REGNAME_SHOWSTARTPAGE As String = "ShowStartPageOnDocClose"
    Private Const REGNAME_MAXRECENTDOCS As String = "MaximumRecentDocuments"
    Private Const REGNAME_ENABLESAVEREMINDERS As String = "EnableSaveReminders"
    Private Const REGNAME_SAVEREMINDERPERIOD As String = "SaveReminderPeriod"

    Public Shared Property HideStartPageOnDocOpen() As Boolean
        Get
            Dim blnValue As Boolean
            ' A missing value reads as True because of the TrueString default. Stored text that is
            ' not a Boolean reads as False, because TryParse leaves blnValue False.
            Boolean.TryParse(RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_BASIC_SETTINGS, REGNAME_HIDESTARTPAGE, Boolean.TrueString), blnValue)
            Return blnValue
        End Get
        Set(ByVal value As Boolean)
            RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_BASIC_SETTINGS, REGNAME_HIDESTARTPAGE, value)
        End Set
    End Property

    Public Shared Property ShowStartPageOnDocClose() As Boolean
        Get
            Dim blnValue As Boolean
            Boolean.TryParse(RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_BASIC_SETTINGS, REGNAME_SHOWSTARTPAGE, Boolean.TrueString), blnValue)
            Return blnValue
        End Get
        Set(ByVal value As Boolean)
            RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_BASIC_SETTINGS, REGNAME_SHOWSTARTPAGE, value.ToString)
        End Set
    End Property

    Public Shared Property MaximumRecentDocuments() As Integer
        Get
            ' If the stored text is not an integer, for example "ten", TryParse sets intValue to
            ' 0, so the getter returns 0 rather than 10.
            Dim strDefaultValue As String = "10"
            Dim strValue As String = RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_BASIC_SETTINGS, REGNAME_MAXRECENTDOCS, strDefaultValue)
            Dim intValue As Integer
            Integer.TryParse(strValue, intValue)
            Return intValue
        End Get
        Set(ByVal value As Integer)
            RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_BASIC_SETTINGS, REGNAME_MAXRECENTDOCS, value.ToString)
        End Set
    End Property

    Public Shared Property EnableSaveReminders() As Boolean
        Get
            ' "True" gives the same default as Boolean.TrueString above, so missing means enabled.
            Dim strDefaultValue As String = "True"
            Dim strValue As String = RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_BASIC_SETTINGS, REGNAME_ENABLESAVEREMINDERS, strDefaultValue)
            Dim blnValue As Boolean
            Boolean.TryParse(strValue, blnValue)
            Return blnValue
        End Get
        Set(ByVal value As Boolean)
            RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_BASIC_SETTINGS, REGNAME_ENABLESAVEREMINDERS, value.ToString)
        End Set
    End Property

    Public Shared Property SaveReminderPeriod() As Double
        Get
            ' Double.TryParse and value.ToString both use the current culture. A setting saved as
            ' 7.5 under a comma-decimal culture is stored as "7,5" and reads back correctly only
            ' under a similar culture.
            Dim strDefaultValue As String = "15"
            Dim strValue As String = RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_BASIC_SETTINGS, REGNAME_SAVEREMINDERPERIOD, strDefaultValue)
            Dim dblValue As Double
            Double.TryParse(strValue, dblValue)
            Return dblValue
        End Get
        Set(ByVal value As Double)
            RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_BASIC_SETTINGS, REGNAME_SAVEREMINDERPERIOD, value.ToString)
        End Set
    End Property


End Class
End Namespace
