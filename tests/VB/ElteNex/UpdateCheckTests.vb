Imports System.Reflection
Imports System.Threading
Imports ElteNex.OnlineUpdates

Namespace ElteNexTests

    ''' <summary>
    ''' The check for a newer version of the software (VersionInfo.CheckForUpdates, which the
    ''' program fires after sign-in): the update service's SOAP call answered by the servers'
    ''' stand-in, started here on a port of its own with the software versions of the test.
    ''' </summary>
    <Collection("Process-wide settings")>
    Public Class UpdateCheckTests

        ''' <summary>Runs the check against the stand-in configured for the domain; gives "update?|download address", or "none".</summary>
        Private Shared Function CheckForUpdates() As String
            ' Mono's System.Web sets a configuration system of its own when the first SOAP proxy
            ' of a secondary domain is made, and that one reads none of the domain's appSettings:
            ' it is set once here, and the domain's own put back.
            Dim fldSystem = GetType(Configuration.ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static)
            Dim objOwnSystem = fldSystem.GetValue(Nothing)
            Record.Exception(Function() New ElteNex.OnlineUpdateWebReference.Service())
            fldSystem.SetValue(Nothing, objOwnSystem)

            Dim strAnswer As String = Nothing
            Using objDone As New ManualResetEvent(False)
                VersionInfo.CheckForUpdates(Sub(objInfo)
                                                strAnswer = If(objInfo Is Nothing, "none", objInfo.SoftwareUpdateAvailable & "|" & objInfo.UpdateURL)
                                                objDone.Set()
                                            End Sub, "LIC-1")
                Assert.True(objDone.WaitOne(30000), "The update check did not complete.")
            End Using
            Return strAnswer
        End Function

        ''' <summary>Starts the stand-in holding the given version of this product, and runs the check against it.</summary>
        Private Shared Function CheckAgainst(ByVal strHeldVersion As String) As String
            Dim strExeDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar)
            Do Until Directory.Exists(Path.Combine(strExeDir, "stubs"))
                strExeDir = Path.GetDirectoryName(strExeDir)
            Loop
            strExeDir = Path.Combine(strExeDir, "stubs", "QUAVOVEXServices", "bin", "Debug", "net48")
            Dim strData As String = Path.Combine(Path.GetTempPath(), "updates-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(strData)
            For Each strFile In Directory.GetFiles(Path.Combine(strExeDir, "Data"))
                File.Copy(strFile, Path.Combine(strData, Path.GetFileName(strFile)))
            Next
            ' Without an entry assembly (the test host), the program's name is that of the assembly
            ' that asks for it: ElteNex's.
            Dim strProduct As String = GetType(VersionInfo).Assembly.GetCustomAttribute(Of AssemblyProductAttribute)().Product
            Dim xService = XElement.Load(Path.Combine(strData, "service.xml"))
            xService.Elements("software").Remove()
            xService.AddFirst(<software Name="Another product" Version="99.0"/>,
                              <software Name=<%= strProduct.ToUpperInvariant() %> Version=<%= strHeldVersion %> RequiredVersion="1.0" URLDownload="http://127.0.0.1/setup.exe" URLInfo="http://127.0.0.1/news"/>)
            xService.Save(Path.Combine(strData, "service.xml"))

            Dim objProbe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            objProbe.Start()
            Dim intPort As Integer = CType(objProbe.LocalEndpoint, Net.IPEndPoint).Port
            objProbe.Stop()
            Using objServer = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(strExeDir, "QUAVOVEXServices.exe")}"" --port {intPort} --data ""{strData}""") With {
                    .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
                objServer.StandardOutput.ReadLine() ' "... listening on ..."
                Try
                    Return ConfiguredDomain.Run("<configuration><appSettings><add key='QUAVOVEXOnlineUpdatesUrl' value='http://127.0.0.1:" & intPort & "/OnlineUpdates/Service.asmx'/></appSettings></configuration>",
                                                AddressOf CheckForUpdates)
                Finally
                    objServer.StandardInput.Close()
                    objServer.WaitForExit(5000)
                    Directory.Delete(strData, True)
                End Try
            End Using
        End Function

        <Fact>
        Public Sub AnUpdateIsFoundOnlyWhenTheServiceHoldsANewerVersion()
            Assert.Equal("True|http://127.0.0.1/setup.exe", CheckAgainst("99.0"))
            Assert.Equal("False|http://127.0.0.1/setup.exe", CheckAgainst("0.9"))
        End Sub

    End Class

End Namespace
