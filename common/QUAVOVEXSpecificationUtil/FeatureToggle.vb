Option Strict On

Imports System.Configuration

''' <summary>
''' Feature toggles: a feature is on when the program's app.config sets its key (e.g. FT_Watermark) to True.
''' </summary>
Public NotInheritable Class FeatureToggle

    Private Sub New()
    End Sub

    Public Shared Function IsFeatureEnabled(ByVal strFeatureName As String) As Boolean
        Dim bEnabled As Boolean
        Return Boolean.TryParse(ConfigurationManager.AppSettings(strFeatureName), bEnabled) AndAlso bEnabled
    End Function

End Class
