Imports System.Security.Cryptography
Imports System.Text

Namespace Util

    ''' <summary>
    ''' Encrypts the secrets the program stores for the user (proxy and silent-login passwords,
    ''' the remembered sign-in, licence expiry reminders) before they go to the registry, and
    ''' decrypts them when read back. The data is protected for the current Windows user (DPAPI),
    ''' so a stored value can only be read back by the user who stored it; the result is Base64 so
    ''' that it fits a registry string value.
    ''' </summary>
    Public NotInheritable Class QUAVOVEXEncrypt

        Private Sub New()
        End Sub

        Public Shared Function Encrypt(ByVal strPlainText As String) As String
            Dim objBytes() As Byte = ProtectedData.Protect(Encoding.UTF8.GetBytes(strPlainText), Nothing, DataProtectionScope.CurrentUser)
            Return Convert.ToBase64String(objBytes)
        End Function

        ''' <summary>An empty string when the value was not made by Encrypt for this user.</summary>
        Public Shared Function Decrypt(ByVal strEncrypted As String) As String
            Try
                Dim objBytes() As Byte = ProtectedData.Unprotect(Convert.FromBase64String(strEncrypted), Nothing, DataProtectionScope.CurrentUser)
                Return Encoding.UTF8.GetString(objBytes)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is CryptographicException
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
                Return String.Empty
            End Try
        End Function
    End Class

End Namespace
