' Stores proxy configuration for the current user as registry values and turns it into an
' IWebProxy. Each property reads or writes one value through RegistryUtilities. Booleans are kept
' as "True"/"False" strings, and the password passes through QUAVOVEXEncrypt on the way in and
' out. The five-argument GetProxyServerFromCredentials builds the proxy. The three wrappers first
' check DoNotUseProxy and return Nothing when it is set.
Imports System
Imports Microsoft
Imports Microsoft.Win32
Imports System.Net

Namespace Settings
    Public MustInherit Class ProxySettings
        Private Const REGLOC_PROXY_SETTINGS As String = "Software\QUAVOVEX\QUAVOVEX Create\Proxy"
        Private Const REGNAME_PROXY_HOSTNAME As String = "ProxyHostname"
        Private Const REGNAME_PROXY_PORT As String = "ProxyPort"
        Private Const REGNAME_PROXY_BYPASS As String = "ProxyBypass"
        Private Const REGNAME_PROXY_USERNAME As String = "ProxyUsername"
        Private Const REGNAME_PROXY_PASS As String = "ProxyPass"
        Private Const REGNAME_PROXY_DONT_USE As String = "DontUseProxy"

        Public Shared Property ProxyHostname() As String
            Get
                Return RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_HOSTNAME, String.Empty)
            End Get
            Set(ByVal value As String)
                RegistryUtilities.WriteRegistry(Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_HOSTNAME, value)
            End Set
        End Property

        Public Shared Property ProxyPort() As Integer
            Get
                ' The Integer default selects the Integer overload, which casts the stored value
                ' directly. Only a DWORD value is read, and a missing or string value gives 0.
                Return RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_PORT, 0)
            End Get
            Set(ByVal value As Integer)
                RegistryUtilities.WriteRegistry(Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_PORT, value)
            End Set
        End Property

        Public Shared Property BypassProxy() As Boolean
            Get
                Dim bBypassProxy As Boolean = False
                ' TryParse leaves False when it cannot read the text. A missing, misspelled or
                ' non-string value therefore all read as False.
                Boolean.TryParse(RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_BYPASS, Boolean.FalseString), bBypassProxy)
                Return bBypassProxy
            End Get
            Set(ByVal value As Boolean)
                ' Written with Boolean.ToString as "True" or "False", the form that TryParse in
                ' the getter accepts.
                RegistryUtilities.WriteRegistry(Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_BYPASS, value.ToString)
            End Set
        End Property

        ''' <summary>
        ''' user who has installed may elect not to use a proxy (e.g. proxy settings
        ''' might be wrong, or they might be using an institutional licence
        ''' </summary>
        Public Shared Property DoNotUseProxy() As Boolean
            Get
                Dim bDoNotUseProxy As Boolean = False
                Boolean.TryParse(RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_DONT_USE, Boolean.FalseString), bDoNotUseProxy)
                Return bDoNotUseProxy
            End Get
            Set(ByVal value As Boolean)
                RegistryUtilities.WriteRegistry(Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_DONT_USE, value.ToString)
            End Set
        End Property

        Public Shared Property ProxyUsername() As String
            Get
                Return RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_USERNAME, "")
            End Get
            Set(ByVal value As String)
                RegistryUtilities.WriteRegistry(Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_USERNAME, value.ToString)
            End Set
        End Property

        Public Shared Property ProxyPass() As String
            Get
                Dim strPass As String = ""
                strPass = RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_PASS, "")
                ' An empty stored value is returned as it is rather than being decrypted.
                If Not String.IsNullOrEmpty(strPass) Then
                    strPass = Util.QUAVOVEXEncrypt.Decrypt(strPass)
                End If
                Return strPass
            End Get
            Set(ByVal value As String)
                RegistryUtilities.WriteRegistry(Registry.CurrentUser, REGLOC_PROXY_SETTINGS, REGNAME_PROXY_PASS, Util.QUAVOVEXEncrypt.Encrypt(value))
            End Set
        End Property

        ''' <summary>
        ''' Builds a proxy from explicit values. On any exception it logs the error and returns
        ''' Nothing.
        ''' </summary>
        Public Shared Function GetProxyServerFromCredentials(ByVal strHostName As String, ByVal intPort As Integer, ByVal bBypassProxy As Boolean, strUserName As String, strPassword As String) As Net.IWebProxy
            Try
                Dim objProxy As System.Net.IWebProxy

                ' With no host the system proxy is used, and intPort and bBypassProxy are then
                ' ignored.
                If String.IsNullOrEmpty(strHostName) Then
                    objProxy = System.Net.WebRequest.GetSystemWebProxy
                Else
                    ' With bypass set, the address is passed as "host:port" with local addresses
                    ' bypassed; for example, "proxy" and 8080 become "proxy:8080". Otherwise the
                    ' host-and-port constructor is used, and local traffic also goes through the
                    ' proxy.
                    If bBypassProxy Then
                        objProxy = New System.Net.WebProxy(strHostName & ":" & intPort.ToString, True)
                    Else
                        objProxy = New System.Net.WebProxy(strHostName, intPort)
                    End If
                End If

                If Not String.IsNullOrEmpty(strUserName) Then
                    If strUserName.Contains("\") Then
                        Dim objNames() As String = strUserName.Split(New Char() {"\"c}, StringSplitOptions.RemoveEmptyEntries)
                        If objNames.Length > 1 Then
                            objProxy.Credentials = New System.Net.NetworkCredential(objNames(1), strPassword, objNames(0))
                        Else
                            objProxy.Credentials = New System.Net.NetworkCredential(strUserName, strPassword)
                        End If
                    Else
                        objProxy.Credentials = New System.Net.NetworkCredential(strUserName, strPassword)
                    End If
                Else
                    ' With no user name, the credentials of the current security context are sent.
                    objProxy.Credentials = CredentialCache.DefaultNetworkCredentials
                End If

                Return objProxy

            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.ToString)
                Return Nothing
            End Try
        End Function


        Public Shared Function GetProxyServerFromCredentials(ByVal strHostName As String, ByVal intPort As Integer, ByVal bBypassProxy As Boolean) As Net.IWebProxy
            If Not DoNotUseProxy Then
                ' The empty user name passed on means the proxy gets the default network
                ' credentials.
                Return GetProxyServerFromCredentials(strHostName, intPort, bBypassProxy, String.Empty, String.Empty)
            Else
                Return Nothing
            End If
        End Function


        Public Shared Function GetDefaultProxyServer() As Net.IWebProxy
            If Not DoNotUseProxy Then
                ' The empty host gives the system proxy with default credentials.
                Return GetProxyServerFromCredentials("", 0, False, String.Empty, String.Empty)
            Else
                Return Nothing
            End If
        End Function


        Public Shared Function GetProxyServerFromSettings() As Net.IWebProxy
            If Not DoNotUseProxy Then
                ' Reads every stored setting on each call, including decrypting the password.
                Return GetProxyServerFromCredentials(ProxyHostname, ProxyPort, BypassProxy, ProxyUsername, ProxyPass)
            Else
                Return Nothing
            End If
        End Function

    End Class
End Namespace
