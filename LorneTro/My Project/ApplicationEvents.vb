Imports Microsoft.VisualBasic.ApplicationServices
Imports QUAVOVEXLogging

Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Before the main window: the command line that must be read before sign-in, then the
        ''' splash screen.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
            PrepareServiceClients()
            QUAVOVEXFatController.ParseCommandLineArgumentsOnStartup()
            If IsWpfAvailable() Then
                SplashScreenManager.DisplaySplashScreen()
            Else
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, "WPF is not available: starting without the splash screen.")
            End If
        End Sub

        ''' <summary>
        ''' Mono finds a service endpoint's contract by reading the types of every loaded assembly, and
        ''' the first client made after an assembly that uses WPF (003) has loaded fails once: it is
        ''' loaded and one client made here, so that the program's own clients find their contracts.
        ''' </summary>
        Private Shared Sub PrepareServiceClients()
            Reflection.Assembly.Load("SollaZa")
            Try
                Dim objClient As New ElteNex.QUAVOVEXOnlineService.CAWSServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
            Catch ex As Reflection.ReflectionTypeLoadException
            End Try
        End Sub

        ''' <summary>
        ''' The splash screen is a WPF window run on a thread of its own, where a failure could not
        ''' be caught; so it is only started where the WPF assembly loads (not under Mono).
        ''' </summary>
        Private Shared Function IsWpfAvailable() As Boolean
            Return Type.GetType("System.Windows.Window, PresentationFramework, Version=4.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35", False) IsNot Nothing
        End Function

        ''' <summary>
        ''' An exception that nothing handled: the main window reports it with the crash report,
        ''' then the program ends.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(sender As Object, e As UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Try
                Dim objMain As frmMain = TryCast(Me.MainForm, frmMain)
                If objMain IsNot Nothing Then
                    objMain.HandleError(e.Exception)
                Else
                    Using frm As New frmCrashReport(e.Exception, Nothing, "")
                        frm.ShowDialog()
                    End Using
                End If
            Catch ex As Exception
                Logging.WriteLogEntry(ex)
            End Try
            e.ExitApplication = True
        End Sub

    End Class

End Namespace
