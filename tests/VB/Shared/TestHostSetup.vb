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
    End Sub

End Class
