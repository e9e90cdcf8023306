Imports QUAVOVEXLogging
Imports QUAVOVEXSpecificationUtil
Imports QUAVOVEXSpecificationUtil.Benchmarker

Public Class LoggingTests

    ''' <summary>
    ''' The tests read the logger's own file in the roaming application-data folder, so they pass
    ''' only if the logging library writes to exactly this path for the current user.
    ''' </summary>
    Private Shared ReadOnly LogFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "QUAVOVEX", "QUAVOVEX Create", "QUAVOVEXLog.txt")

    Private Shared Function ReadLog() As String
        ' FileShare.ReadWrite lets the open succeed while the logger still holds the file open for
        ' writing; a plain read share would fail on that open handle.
        Using objReader As New StreamReader(New FileStream(LogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return objReader.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub SeveritiesAboveInformationReachTheLogFileNamingTheCaller()
        ' A fresh Guid in every message lets the assertions match only this run's lines, whatever
        ' the shared log already holds from earlier runs or other tests.
        Dim strTag As String = Guid.NewGuid().ToString()
        Logging.WriteLogEntry(Logging.enumItemSeverity.FatalError, "fatal " & strTag)
        ' The extra argument fills the {0} placeholder, so the expected line reads "file <tag>
        ' opened".
        Logging.WriteLogEntry(Logging.enumItemSeverity.DebugInfo, "file {0} opened", strTag)
        ' The exception overload takes no severity; the assertion below expects it logged as
        ' [Exception] with the exception's type name before its message.
        Logging.WriteLogEntry(New InvalidOperationException("thrown " & strTag))
        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "quiet " & strTag)

        Dim strLog As String = ReadLog()
        ' The expected layout is "[severity] [caller] message", where the caller is the test
        ' method's full name, found by the logger and not passed in.
        Assert.Contains("[FatalError] [Enterprise.Tests.VB.LoggingTests.SeveritiesAboveInformationReachTheLogFileNamingTheCaller] fatal " & strTag, strLog)
        Assert.Contains("[DebugInfo] [Enterprise.Tests.VB.LoggingTests.SeveritiesAboveInformationReachTheLogFileNamingTheCaller] file " & strTag & " opened", strLog)
        Assert.Contains("[Exception] [Enterprise.Tests.VB.LoggingTests.SeveritiesAboveInformationReachTheLogFileNamingTheCaller] System.InvalidOperationException: thrown " & strTag, strLog)
        ' Information is the one severity written here that must not reach the file.
        Assert.DoesNotContain("quiet " & strTag, strLog)
    End Sub

    <Fact>
    Public Sub ABenchmarkWritesItsTimingsToTheLogUntilItEnds()
        Dim strName As String = "Test." & Guid.NewGuid().ToString()
        BenchMark.Create(strName, "opening")
        BenchMark.Note(strName, "halfway")
        ' End closes the benchmark, so the Note after it is expected to write nothing.
        BenchMark.End(strName, "done")
        BenchMark.Note(strName, "after the end")

        Dim strLog As String = ReadLog()
        ' Assert.Matches takes a regular expression: \d+ stands for the elapsed milliseconds. The
        ' dot in "Test." is a wildcard but still matches itself.
        Assert.Matches("BenchMark " & strName & " Start at \d+ ms: opening", strLog)
        Assert.Matches("BenchMark " & strName & " Note at \d+ ms: halfway", strLog)
        Assert.Matches("BenchMark " & strName & " End at \d+ ms: done", strLog)
        ' The pattern leaves out the "BenchMark " prefix, so any line noting "after the end" for
        ' this name fails the test.
        Assert.DoesNotMatch(strName & " Note at \d+ ms: after the end", strLog)
    End Sub

End Class

Public Class ConfigurationTests

    ' Runs the check in a new application domain whose app.config holds these settings, as the program's would.
    Private Shared Function WithAppSettings(ByVal strSettings As String, ByVal objCheck As CrossAppDomainDelegate) As Object
        Dim strConfig As String = Path.GetTempFileName()
        File.WriteAllText(strConfig, "<?xml version=""1.0""?><configuration><appSettings>" & strSettings & "</appSettings></configuration>")
        ' The new domain reads its configuration from the temporary file and loads assemblies from
        ' the test folder, so code there sees only these appSettings.
        Dim objDomain As AppDomain = AppDomain.CreateDomain("config", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = strConfig})
        Try
            ' The check runs inside the other domain and hands its answer back through
            ' SetData("result"); it must be serializable, as arrays of strings or booleans are.
            objDomain.DoCallBack(objCheck)
            Return objDomain.GetData("result")
        Finally
            ' Finally unloads the domain and deletes the file even when the check throws.
            AppDomain.Unload(objDomain)
            File.Delete(strConfig)
        End Try
    End Function

    Private Shared Sub ReadUrls()
        Dim objManager As New QUAVOVEXConfigurationManager()
        ' Only the first key is set by the test below, so the second is expected to come back
        ' Nothing.
        AppDomain.CurrentDomain.SetData("result", {objManager.GetUrl("QUAVOVEXPlusWebServiceURL"), objManager.GetUrl("MappingAPI")})
    End Sub

    Private Shared Sub ReadToggles()
        ' FT_Unset is never written to the settings and is expected to read as off.
        AppDomain.CurrentDomain.SetData("result", {FeatureToggle.IsFeatureEnabled("FT_Watermark"), FeatureToggle.IsFeatureEnabled("FT_Bootstrapper"), FeatureToggle.IsFeatureEnabled("FT_Unset")})
    End Sub

    <Fact>
    Public Sub AConfiguredUrlComesBackAndAnUnconfiguredOneIsNothing()
        Dim colUrls As String() = WithAppSettings("<add key=""QUAVOVEXPlusWebServiceURL"" value=""http://127.0.0.1:8080/plus.asmx""/>", AddressOf ReadUrls)
        Assert.Equal({"http://127.0.0.1:8080/plus.asmx", Nothing}, colUrls)
    End Sub

    <Fact>
    Public Sub AFeatureIsOnOnlyWhenItsSettingIsTrue()
        ' "True" turns its feature on; both the lowercase "false" and the missing key are expected
        ' to read False.
        Dim colToggles As Boolean() = WithAppSettings("<add key=""FT_Watermark"" value=""True""/><add key=""FT_Bootstrapper"" value=""false""/>", AddressOf ReadToggles)
        Assert.Equal({True, False, False}, colToggles)
    End Sub

End Class
