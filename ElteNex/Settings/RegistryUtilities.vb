' Provides helpers for reading and writing single registry values, used by the settings classes. A
' write opens the subkey for writing, creates it when absent and sets the value. A read opens the
' subkey read-only and returns Nothing when anything is missing; the typed overloads return the
' caller's default instead. Exceptions raised inside these methods are logged or absorbed, so
' callers see a default rather than a registry exception.
Imports System
Imports Microsoft.Win32

Namespace Settings
    Friend MustInherit Class RegistryUtilities
        Public Const REGLOC_SPECMAN As String = "Software\QUAVOVEX\QUAVOVEX Create"
        Public Const REGLOC_SPECMAN_OPTIONS As String = "Software\QUAVOVEX\QUAVOVEX Create\Options"

        Public Shared Sub WriteRegistry(ByVal ParentKey As RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByVal Value As Object)
            Try
                Dim objRegKey As RegistryKey
                objRegKey = ParentKey.OpenSubKey(SubKey, True)
                If objRegKey Is Nothing Then
                    'if the key was not found, creeate a new one
                    objRegKey = ParentKey.CreateSubKey(SubKey)
                End If
                ' SetValue picks the registry type from the runtime type, so an Integer is stored
                ' as a DWORD and a String as a string value. Readers must cast back to that same
                ' type.
                objRegKey.SetValue(ValueName, Value)
                objRegKey.Close()
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Works like the first overload, with the parent key fixed to the current user hive.
        ''' </summary>
        Public Shared Sub WriteRegistry(ByVal SubKey As String, ByVal ValueName As String, ByVal Value As Object)
            Dim ParentKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser
            Try
                Dim objRegKey As RegistryKey
                objRegKey = ParentKey.OpenSubKey(SubKey, True)
                If objRegKey Is Nothing Then
                    'if the key was not found, creeate a new one
                    objRegKey = ParentKey.CreateSubKey(SubKey)
                End If
                objRegKey.SetValue(ValueName, Value)
                objRegKey.Close()
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            End Try
        End Sub


        ''' <summary>
        ''' Returns Nothing when the key or the value does not exist, or when reading fails.
        ''' </summary>
        Public Shared Function ReadRegistry(ByVal ParentKey As RegistryKey, ByVal SubKey As String, ByVal ValueName As String) As Object
            Dim objReturnValue As Object = Nothing
            Try
                Dim objRegKey As RegistryKey
                objRegKey = ParentKey.OpenSubKey(SubKey, False)
                If objRegKey IsNot Nothing Then
                    objReturnValue = objRegKey.GetValue(ValueName)
                    objRegKey.Close()
                End If
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            End Try
            Return objReturnValue
        End Function

        ''' <summary>
        ''' Returns the default when the value is missing or is not a string, because DirectCast
        ''' fails on, for example, a DWORD. DefaultValue is never changed, even though it is ByRef.
        ''' </summary>
        Public Shared Function ReadRegistry(ByVal ParentKey As RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByRef DefaultValue As String) As String
            Dim strRetVal As String
            Dim objReg As Object = ReadRegistry(ParentKey, SubKey, ValueName)
            Try
                If objReg IsNot Nothing Then
                    strRetVal = DirectCast(objReg, String)
                Else
                    strRetVal = DefaultValue
                End If
            Catch ex As Exception
                strRetVal = DefaultValue
            End Try
            Return strRetVal
        End Function

        Public Shared Function ReadRegistry(ByVal ParentKey As RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByRef DefaultValue As Integer) As Integer
            Dim iRetVal As Integer
            Dim objReg As Object = ReadRegistry(ParentKey, SubKey, ValueName)
            Try
                If objReg IsNot Nothing Then
                    ' DirectCast needs a boxed Integer. A DWORD works, but a string such as "8080"
                    ' throws and falls back to the default.
                    iRetVal = DirectCast(objReg, Integer)
                Else
                    iRetVal = DefaultValue
                End If
            Catch ex As Exception
                iRetVal = DefaultValue
            End Try
            Return iRetVal
        End Function

    End Class
End Namespace
