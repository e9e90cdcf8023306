' Carries the outcome of pinging the online web service and judges version compatibility from it.
' PingTestWebService calls the service. A successful reply yields a result holding the service's
' version and the minimum client version it demands, while any failure yields a result holding
' only the exception. The two checks then compare the service against REQUIRED_WEB_SERVICE_VERSION
' and the running application against the service's minimum; on an exception result both report
' False.
Imports System.Windows.Forms
Imports QUAVOVEXLogging.Logging
Imports DorvaBex.Settings
Imports ElteNex.QUAVOVEXOnlineService
Imports ElteNex.Settings

Namespace Util
Public Class NextGenServicesPingTestResult
    ''' <summary>
    ''' Oldest service version this client accepts, used by IsCorrectWebServiceVersion.
    ''' </summary>
    Public Const REQUIRED_WEB_SERVICE_VERSION As String = "1.0.19.0"

    Public Property Version As String
    Public Property RequiredClientVersion As String
    Public Property Exception As Exception

    Public Sub New(strVersion As String, strRequiredClientVersion As String)
        Me.Version = strVersion
        Me.RequiredClientVersion = strRequiredClientVersion
    End Sub

    Public Sub New(objException As Exception)
        Me.Exception = objException
    End Sub

    Public Shared ReadOnly Property ApplicationVersion As String
        Get
            Return Application.ProductVersion
        End Get
    End Property

    Public ReadOnly Property IsCorrectWebServiceVersion As Boolean
        Get
            Try
                Dim objVersionCurrent As Version = New Version(Me.Version)
                Dim objVersionRequired As Version = New Version(REQUIRED_WEB_SERVICE_VERSION)
                If Not String.IsNullOrEmpty(Me.Version) AndAlso objVersionCurrent.CompareTo(objVersionRequired) > -1 Then
                    Return True
                End If
            Catch ex As Exception
                WriteLogEntry(enumItemSeverity.Exception_Error, ex.Message)
            End Try
            Return False
        End Get
    End Property

    Public ReadOnly Property IsCorrectClientVersion As Boolean
        Get
            Try
                Dim objVersionCurrent As Version = New Version(ApplicationVersion)
                ' Here the roles swap: the running application's product version must be at least
                ' the minimum the service reported.
                Dim objVersionRequired As Version = New Version(Me.RequiredClientVersion)
                If Not String.IsNullOrEmpty(ApplicationVersion) AndAlso objVersionCurrent.CompareTo(objVersionRequired) > -1 Then
                    Return True
                End If
            Catch ex As Exception
                WriteLogEntry(enumItemSeverity.Exception_Error, ex.Message)
            End Try
            Return False
        End Get
    End Property

    Public ReadOnly Property ExceptionOnTest As Boolean
        Get
            Return Me.Exception IsNot Nothing
        End Get
    End Property

    Public Shared Function PingTestWebService() As NextGenServicesPingTestResult
        Dim objCAWSService As CAWSServiceClient = Nothing
        Try
            objCAWSService = New CAWSServiceClient(OnlineResourceSettings.WebServiceEndpointName_CAWSService)
            Dim objPingTestResult As WebServiceInfo = objCAWSService.PingWebService2()
            Return New NextGenServicesPingTestResult(objPingTestResult.ServiceVersion, objPingTestResult.MinimumClientVersion)
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Exception_Error, ex.Message)
            Return New NextGenServicesPingTestResult(ex)
        Finally
            If objCAWSService IsNot Nothing Then
                Try
                    ' If Close throws, Abort is called instead, and the result already chosen
                    ' above is still returned.
                    objCAWSService.Close()
                Catch
                    objCAWSService.Abort()
                End Try
            End If
        End Try
    End Function
End Class
End Namespace
