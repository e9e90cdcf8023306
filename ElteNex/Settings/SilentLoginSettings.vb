Imports System.Security
Imports QUAVOVEXSpecificationUtil

Namespace Settings
    Public MustInherit Class SilentLoginSettings
        ''' <summary>
        ''' Credentials live under HKCU in two subkeys, BuildingReg and CIS. The user name is stored
        ''' in value 1 and the password in value 2, and the CIS key also holds the last product.
        ''' </summary>
        Private Const REGLOC_SILENTLOGIN_SETTINGS = "Software\QUAVOVEX\QUAVOVEX Create\SilentLogin"
        Private Const REGLOC_SILENTLOGIN_BUILDINGREG = REGLOC_SILENTLOGIN_SETTINGS + "\BuildingReg"
        Private Const REGLOC_SILENTLOGIN_CIS = REGLOC_SILENTLOGIN_SETTINGS + "\CIS"
        Private Const REGNAME_USERNAME = "1"
        Private Const REGNAME_PASSWORD = "2"
        Private Const REGNAME_PRODUCT = "Product"

        ''' <summary>
        ''' Key bytes come from the ASCII encoding of a fixed string. They are used only by Encrypt
        ''' below through EncryptTextStream, not by the Util.QUAVOVEXEncrypt calls. TripleDES
        ''' accepts only 16- or 24-byte keys.
        ''' </summary>
        Private Shared k() As Byte = System.Text.Encoding.ASCII.GetBytes("KEY_PLACEHOLDER_24_BYTES")
        ''' <summary>
        ''' This is the initialisation vector for the same cipher. TripleDES has an 8-byte block, so
        ''' the IV must be 8 bytes long.
        ''' </summary>
        Private Shared kiv() As Byte = System.Text.Encoding.ASCII.GetBytes("IV_PLACE")

        ''' <summary>Get/Set Encrypted Building Reg Username</summary>
        Public Shared Property BuildRegUsername As String
            Get
                ' Blank or missing registry values skip decryption, so an unset user name is
                ' returned as read without calling Decrypt.
                Dim strRegValue As String = ""
                strRegValue = RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_SILENTLOGIN_BUILDINGREG, REGNAME_USERNAME, "")
                If Not String.IsNullOrWhiteSpace(strRegValue) Then
                    strRegValue = Util.QUAVOVEXEncrypt.Decrypt(strRegValue)
                End If
                Return strRegValue
            End Get
            Set(value As String)
                ' Non-blank values are encrypted before writing. A blank value is written
                ' unencrypted, which is how a stored credential is cleared.
                If Not String.IsNullOrWhiteSpace(value) Then
                    value = Util.QUAVOVEXEncrypt.Encrypt(value)
                End If
                RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, Settings.SilentLoginSettings.REGLOC_SILENTLOGIN_BUILDINGREG, REGNAME_USERNAME, value)
            End Set
        End Property

        ''' <summary>Get/Set Encrypted Building Reg Password</summary>
        Public Shared Property BuildRegPassword As String
            Get
                Dim strRegValue As String = ""
                ' This follows the same read-then-decrypt rule as the user name, against value
                ' name 2 in the BuildingReg key.
                strRegValue = RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_SILENTLOGIN_BUILDINGREG, REGNAME_PASSWORD, "")

                If Not String.IsNullOrWhiteSpace(strRegValue) Then
                    strRegValue = Util.QUAVOVEXEncrypt.Decrypt(strRegValue)
                End If
                Return strRegValue
            End Get
            Set(value As String)
                ' This follows the same rule as the user name setter: encrypt only non-blank
                ' input, otherwise write the blank as given.
                If Not String.IsNullOrWhiteSpace(value) Then
                    value = Util.QUAVOVEXEncrypt.Encrypt(value)
                End If
                RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_SILENTLOGIN_BUILDINGREG, REGNAME_PASSWORD, value)
            End Set
        End Property

        ''' <summary>Get/Set Encrypted Cis Username</summary>
        Public Shared Property CISUsername As String
            Get
                Dim strRegValue As String = ""
                ' This reads value 1 from the CIS subkey, decrypting only when something non-blank
                ' was stored.
                strRegValue = RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_SILENTLOGIN_CIS, REGNAME_USERNAME, "")
                If Not String.IsNullOrWhiteSpace(strRegValue) Then
                    strRegValue = Util.QUAVOVEXEncrypt.Decrypt(strRegValue)
                End If
                Return strRegValue
            End Get
            Set(value As String)
                If Not String.IsNullOrWhiteSpace(value) Then
                    value = Util.QUAVOVEXEncrypt.Encrypt(value)
                End If
                RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_SILENTLOGIN_CIS, REGNAME_USERNAME, value)
            End Set
        End Property

        ''' <summary>Get/Set Encrypted Cis Password</summary>
        Public Shared Property CISPassword As String
            Get
                Dim strRegValue As String = ""
                ' This reads value 2 from the CIS subkey under the same blank-skips-decryption
                ' rule.
                strRegValue = RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_SILENTLOGIN_CIS, REGNAME_PASSWORD, "")

                If Not String.IsNullOrWhiteSpace(strRegValue) Then
                    strRegValue = Util.QUAVOVEXEncrypt.Decrypt(strRegValue)
                End If
                Return strRegValue
            End Get
            Set(value As String)
                ' A blank password is written unencrypted, which clears the stored CIS password.
                If Not String.IsNullOrWhiteSpace(value) Then
                    value = Util.QUAVOVEXEncrypt.Encrypt(value)
                End If
                RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_SILENTLOGIN_CIS, REGNAME_PASSWORD, value)
            End Set
        End Property

        ''' <summary>Get/Set last CIS product logged into</summary>
        Public Shared Property CISProduct As String
            Get
                ' CIS is passed as the default, so it is what comes back when no Product value has
                ' been stored.
                Dim strRegValue As String = "CIS"
                strRegValue = RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_SILENTLOGIN_CIS, REGNAME_PRODUCT, strRegValue)

                Return strRegValue
            End Get
            Set(value As String)
                'if username & password is empty
                If String.IsNullOrEmpty(CISUsername) And String.IsNullOrEmpty(CISPassword) Then
                    'set value to default
                    value = String.Empty
                End If

                ' Just before this write, if both the CIS user name and password read back empty,
                ' the product is forced to an empty string. That means the credentials must be set
                ' before the product. And, unlike AndAlso, evaluates both sides, so both values
                ' are read and decrypted each time.
                RegistryUtilities.WriteRegistry(Microsoft.Win32.Registry.CurrentUser, REGLOC_SILENTLOGIN_CIS, REGNAME_PRODUCT, value)
            End Set
        End Property

        ''' <summary>Format Building Reg Credentials</summary>
        Public Shared Function ToBRegString() As String
            ' Now is local time, and Date.ToString formats it with the current culture. The
            ' timestamp text therefore varies with regional settings.
            Dim dtLogin As Date = Now()
            ' Produces user|password|time|brad from the credentials, which are read and decrypted
            ' again here. A pipe inside a credential would add an extra field to the string.
            Dim _String As String = String.Concat(BuildRegUsername, "|", BuildRegPassword, "|", dtLogin.ToString, "|brad")
            Return _String
        End Function

        ''' <summary>Format CIS Credentials</summary>
        ''' <returns>pipe delimited string</returns>
        Public Shared Function ToCISString() As String
            Dim dtLogin As Date = Now()
            ' The layout matches the Building Reg string, except that the fourth field is
            ' CISProduct, which reads as CIS when none is stored.
            Dim _String As String = String.Concat(CISUsername, "|", CISPassword, "|", dtLogin.ToString, "|", CISProduct)
            Return _String
        End Function

        Public Shared Function GetEncryptBRegString() As String
            Dim encryptBRegString = String.Empty
            ' Both credentials must be non-blank, or an empty string is returned without
            ' encrypting anything. The properties are read here and again inside ToBRegString, so
            ' each value is read from the registry and decrypted twice.
            If (Not String.IsNullOrWhiteSpace(BuildRegUsername)) AndAlso
               (Not String.IsNullOrWhiteSpace(BuildRegPassword)) Then
                encryptBRegString = Encrypt(ToBRegString())
            End If
            Return encryptBRegString
        End Function

        Public Shared Function GetEncryptCISString() As String
            Dim encryptCISString = String.Empty
            If (Not String.IsNullOrWhiteSpace(CISUsername)) AndAlso
               (Not String.IsNullOrWhiteSpace(CISPassword)) Then
                ' The same guard as for Building Reg applies. Missing or blank CIS credentials
                ' give an empty string rather than an encrypted one.
                encryptCISString = Encrypt(ToCISString())
            End If
            Return encryptCISString
        End Function

        ''' <summary>
        ''' Encrypts the text with TripleDES using k and kiv and returns the cipher bytes as Base64.
        ''' If EncryptTextStream catches an error, the stream may hold no bytes or only part of
        ''' them, and that shorter Base64 result is returned.
        ''' </summary>
        Private Shared Function Encrypt(ByVal strInput As String) As String
            Dim byResults As String

            Using msOutput As System.IO.MemoryStream = New System.IO.MemoryStream
                msOutput.Position = 0
                EncryptTextStream(strInput, msOutput, k, kiv)
                ' ToArray still returns the written bytes after disposing the CryptoStream has
                ' closed the MemoryStream, which Position or Read would not allow.
                byResults = Convert.ToBase64String(msOutput.ToArray())
            End Using

            Return byResults
        End Function

        Private Shared Sub EncryptTextStream(ByVal data As String, ByVal outputStream As System.IO.Stream, ByVal Key() As Byte, ByVal IV() As Byte)
            Dim objCrypto As System.Security.Cryptography.TripleDESCryptoServiceProvider = Nothing
            Try
                ' The provider is created inside Try. A CryptographicException from here or from
                ' CreateEncryptor is logged rather than thrown to the caller.
                objCrypto = New System.Security.Cryptography.TripleDESCryptoServiceProvider

                Using cryptoStream As System.Security.Cryptography.CryptoStream =
                    New System.Security.Cryptography.CryptoStream(outputStream, objCrypto.CreateEncryptor(Key, IV), System.Security.Cryptography.CryptoStreamMode.Write)
                    Using writer As System.IO.StreamWriter = New System.IO.StreamWriter(cryptoStream)
                        writer.Write(data)
                        ' Flush pushes the writer's buffered characters into the crypto stream
                        ' before FlushFinalBlock pads and writes the last block. The text must
                        ' arrive before that final block, because writing after it is not allowed.
                        writer.Flush()
                        cryptoStream.FlushFinalBlock()
                    End Using
                End Using
            Catch ex As System.Security.Cryptography.CryptographicException
                ' Only CryptographicException and UnauthorizedAccessException are caught. Either
                ' is written to the console and the log, and the method returns normally; any
                ' other exception reaches the caller.
                System.Console.WriteLine("A Cryptographic error occurred: {0}", ex.Message)
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Catch ex As System.UnauthorizedAccessException
                System.Console.WriteLine("A file error occurred: {0}", ex.Message)
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            End Try
        End Sub

        ''' <summary>Returns true if running on Virtual Machine</summary>
        Public Shared ReadOnly Property IsVirtualMachine As Boolean
            Get
                Dim bIsVirtualMachine As Boolean = False
                Dim strIsVirtualMachine As String = ""

                ' This reads the VirtualMachine value from HKLM, passing no default argument.
                strIsVirtualMachine = RegistryUtilities.ReadRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\QUAVOVEX\QUAVOVEX Create", "VirtualMachine")
                If Not String.IsNullOrWhiteSpace(strIsVirtualMachine) Then
                    ' Boolean.TryParse accepts only True or False, in any letter case and with
                    ' surrounding whitespace. Values such as 1 or yes leave the result False.
                    If Boolean.TryParse(strIsVirtualMachine, bIsVirtualMachine) = False Then
                        bIsVirtualMachine = False
                    End If
                End If

                Return bIsVirtualMachine
            End Get
        End Property

    End Class
End Namespace
