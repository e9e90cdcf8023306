''' <summary>
''' The README's start command on this display: the program comes up with the stand-in servers and
''' shows its main window, and no crash report. (The document bar that holds the start page has no
''' title of its own, so no window is named after it.)
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub TheStartCommandBringsUpTheMainWindow()
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(strDir, "start.sh"))
            strDir = Path.GetDirectoryName(strDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim strHome As String = Path.Combine(Path.GetTempPath(), "start-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strHome)
        Dim objInfo As New ProcessStartInfo("setsid", "bash start.sh") With {.UseShellExecute = False, .WorkingDirectory = strDir}
        objInfo.EnvironmentVariables("HOME") = strHome
        Dim objStart As Process = Process.Start(objInfo)
        Try
            Assert.True(WaitForWindow("^QUAVOVEX Create$"))
            Threading.Thread.Sleep(5000)
            Assert.False(objStart.HasExited)
            Assert.False(WaitForWindow("has stopped working", 0))
        Finally
            Process.Start("kill", $"-- -{objStart.Id}").WaitForExit()
        End Try
    End Sub

    ''' <summary>Whether a window (or control: each is a window under Mono) with the name shows within the time.</summary>
    Private Shared Function WaitForWindow(strName As String, Optional intSeconds As Integer = 120) As Boolean
        Dim dtEnd As Date = Now.AddSeconds(intSeconds)
        Do
            Using objTool As Process = Process.Start(New ProcessStartInfo("xdotool", $"search --name ""{strName}""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim strOut As String = objTool.StandardOutput.ReadToEnd()
                objTool.WaitForExit()
                If strOut.Trim() <> "" Then Return True
            End Using
            If Now >= dtEnd Then Return False
            Threading.Thread.Sleep(500)
        Loop
    End Function

End Class
