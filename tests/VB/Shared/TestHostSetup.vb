Imports Xunit.Abstractions
Imports Xunit.Sdk

<Assembly: Xunit.TestFramework("Enterprise.Tests.VB.TestHostSetup", "Enterprise.Tests.VB")>

''' <summary>
''' Runs once before the tests. Under Mono, the first HTML encoding in a domain whose configuration
''' file is not the process's own (the test host's domain) reads the configuration again as the test
''' host's, and the service clients then find no endpoints. An encoder set first keeps the tests'
''' configuration. Tests leave workers of the code waiting on forms, so the thread pool starts wide
''' enough that a service reply still finds a thread.
''' </summary>
Public Class TestHostSetup
    Inherits XunitTestFramework

    Public Sub New(messageSink As IMessageSink)
        MyBase.New(messageSink)
        System.Web.Util.HttpEncoder.Current = New System.Web.Util.HttpEncoder()
        Threading.ThreadPool.SetMinThreads(64, 64)
        Net.ServicePointManager.DefaultConnectionLimit = 64 ' (and a reply left unread by a test that ended keeps no other call waiting)
        ' Mono's System.Web sets a configuration system of its own when the first SOAP proxy is made in
        ' a domain that is not the process's own, and that one reads none of the tests' appSettings: it
        ' is set once here, and the tests' own put back.
        Dim fldSystem = GetType(Configuration.ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim objOwnSystem = fldSystem.GetValue(Nothing)
        Try
            Dim objProxy As New ElteNex.OnlineUpdateWebReference.Service()
        Catch ex As Exception
        End Try
        fldSystem.SetValue(Nothing, objOwnSystem)
        ReadEveryAssemblysContracts()
        KeepTheBrowserEngine()
    End Sub

    ''' <summary>
    ''' Mono's browser engine stand-in (Mono.NullBrowser) lists no browser it binds, so the Dispose of any
    ''' browser (a window closed by a test, or one left to the finalizer) finds its list empty and takes the
    ''' engine down; a browser made before and not yet used then has no navigation for good, and its Refresh
    ''' or Navigate fails in a later test's main window. One entry in that list keeps the engine up.
    ''' </summary>
    Friend Shared Sub KeepTheBrowserEngine()
        Dim fldHost = GetType(Windows.Forms.WebBrowserBase).GetField("webHost", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim tEngine = fldHost?.FieldType.Assembly.GetType("Mono.NullBrowser.Base")
        If tEngine Is Nothing Then Return ' (.NET's browser is the system's)
        DirectCast(tEngine.GetField("boundControls", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Hashtable)(GetType(TestHostSetup)) = Nothing
    End Sub

    ''' <summary>
    ''' Mono's service clients look their contracts up in the types of each loaded assembly of their domain,
    ''' reading each assembly once, and that read fails once for an assembly that uses WPF (003): as the
    ''' program loads it at its start, it is loaded here and a name that no assembly holds is looked up
    ''' until every assembly has been read.
    ''' </summary>
    Friend Shared Sub ReadEveryAssemblysContracts()
        Reflection.Assembly.Load("SollaZa")
        Dim objLookUp = GetType(ServiceModel.ChannelFactory).Assembly.GetType("System.ServiceModel.Configuration.ConfigUtil").GetMethod("GetTypeFromConfigString")
        For intTry As Integer = 1 To 3
            Try
                objLookUp.Invoke(Nothing, {"-", [Enum].ToObject(objLookUp.GetParameters()(1).ParameterType, 1)})
                Exit For
            Catch ex As Reflection.TargetInvocationException
            End Try
        Next
    End Sub

End Class
