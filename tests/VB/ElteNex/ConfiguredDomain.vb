Namespace ElteNexTests

    ''' <summary>
    ''' Runs a Shared function of a test in an application domain of its own whose app.config is
    ''' the given text, as the program's is. The dialogs report page views to the telemetry
    ''' (JalriVik.Insights), which needs a key from configuration; its sending goes to 127.0.0.1.
    ''' The domain stays loaded until the test host ends: under Mono, unloading a domain that has shown
    ''' forms and called the services brought the test host down now and then.
    ''' </summary>
    Friend NotInheritable Class ConfiguredDomain
        Inherits MarshalByRefObject

        Public Const TELEMETRY_KEY As String = "00000000-0000-0000-0000-000000000001"

        Public Shared ReadOnly TelemetryConfig As String =
            "<configuration><appSettings><add key='InstrumentationKey' value='" & TELEMETRY_KEY & "'/></appSettings></configuration>"

        Public Shared Function Run(Of T)(ByVal strConfigXml As String, ByVal work As Func(Of T)) As T
            Dim strConfigFile As String = Path.Combine(Path.GetTempPath(), "test-" & Guid.NewGuid().ToString("N") & ".config")
            File.WriteAllText(strConfigFile, strConfigXml)
            Dim strOldEndpoint As String = Environment.GetEnvironmentVariable("APPLICATIONINSIGHTS_CONNECTION_STRING")
            Environment.SetEnvironmentVariable("APPLICATIONINSIGHTS_CONNECTION_STRING", "InstrumentationKey=" & TELEMETRY_KEY & ";IngestionEndpoint=http://127.0.0.1:9/")
            Dim objDomain As AppDomain = AppDomain.CreateDomain("configured", Nothing, New AppDomainSetup With {
                .ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = strConfigFile})
            Try
                Dim objRunner = CType(objDomain.CreateInstanceAndUnwrap(GetType(ConfiguredDomain).Assembly.FullName, GetType(ConfiguredDomain).FullName), ConfiguredDomain)
                Return CType(objRunner.Invoke(work), T)
            Finally
                Environment.SetEnvironmentVariable("APPLICATIONINSIGHTS_CONNECTION_STRING", strOldEndpoint)
                File.Delete(strConfigFile)
            End Try
        End Function

        Public Function Invoke(ByVal work As [Delegate]) As Object
            TestHostSetup.ReadEveryAssemblysContracts()
            TestHostSetup.KeepTheBrowserEngine()
            Return work.DynamicInvoke()
        End Function
    End Class

End Namespace
