Imports System.Net.Sockets

''' <summary>
''' The servers' stand-in (stubs/QUAVOVEXServices) on 127.0.0.1:8741, the port the tests'
''' app.config gives the endpoints. The first fixture starts it, unless it is already listening
''' there; it serves every test class of the run and stops when the test process ends (its
''' standard input closes). What it is sent is kept in StoreFile.
''' </summary>
Public NotInheritable Class StandInServer
    Implements IDisposable

    Private Const PORT As Integer = 8741
    Private Shared ReadOnly s_objLock As New Object
    Private Shared s_objProcess As Process
    Public Shared ReadOnly StoreFile As String = Path.Combine(Path.GetTempPath(), "stand-in-" & Guid.NewGuid().ToString("N"), "store.xml")

    Public Sub New()
        SyncLock s_objLock
            If s_objProcess IsNot Nothing OrElse IsListening() Then Return
            Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
            Do Until Directory.Exists(Path.Combine(strDir, "stubs"))
                strDir = Path.GetDirectoryName(strDir.TrimEnd(Path.DirectorySeparatorChar))
            Loop
            Dim strExe As String = Path.Combine(strDir, "stubs", "QUAVOVEXServices", "bin", "Debug", "net48", "QUAVOVEXServices.exe")
            s_objProcess = Process.Start(New ProcessStartInfo("mono", $"""{strExe}"" --port {PORT} --store ""{Path.GetDirectoryName(StoreFile)}""") With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
            s_objProcess.StandardOutput.ReadLine() ' "... listening on ..."
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() s_objProcess.StandardInput.Close()
        End SyncLock
    End Sub

    Private Shared Function IsListening() As Boolean
        Try
            Using objClient As New TcpClient("127.0.0.1", PORT)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
