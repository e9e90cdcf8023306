Option Strict On

Imports System.Configuration

''' <summary>
''' Reads the program's settings and service addresses from its app.config (appSettings), by key.
''' </summary>
Public Class QUAVOVEXConfigurationManager

    ''' <summary>The address stored under the key; Nothing when the key is not configured.</summary>
    Public Function GetUrl(ByVal strKey As String) As String
        Return GetAppSettingValue(strKey)
    End Function

    ''' <summary>The value stored under the key; Nothing when the key is not configured.</summary>
    Public Function GetAppSettingValue(ByVal strKey As String) As String
        Return ConfigurationManager.AppSettings(strKey)
    End Function

End Class
