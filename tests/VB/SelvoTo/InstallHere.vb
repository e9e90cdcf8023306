Imports Microsoft.Win32

''' <summary>
''' Points the program's install location (HKLM ...\QUAVOVEX Create\InstallLocation, as the
''' installer writes it) at the test output folder, where the parts' shipped resources are copied,
''' for the tests of one collection; the earlier value comes back afterwards.
''' </summary>
Public Class InstallHere
    Implements IDisposable

    Private Const KEY As String = "Software\QUAVOVEX\QUAVOVEX Create"
    Private ReadOnly m_objOld As Object

    Public Sub New()
        Using objKey = Registry.LocalMachine.CreateSubKey(KEY)
            m_objOld = objKey.GetValue("InstallLocation")
            objKey.SetValue("InstallLocation", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tests"))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using objKey = Registry.LocalMachine.CreateSubKey(KEY)
            If m_objOld Is Nothing Then objKey.DeleteValue("InstallLocation", False) Else objKey.SetValue("InstallLocation", m_objOld)
        End Using
    End Sub

End Class

<CollectionDefinition("Installed here")>
Public Class InstalledHereCollection
    Implements ICollectionFixture(Of InstallHere)
End Class
