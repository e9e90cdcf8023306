Imports Microsoft.Win32
Imports ElteNex.Util

''' <summary>
''' The sign-in details kept for the user under HKEY_CURRENT_USER: the remembered e-mail and
''' password (stored as the caller encrypted them), the e-mails signed in with before (for the
''' sign-in form's suggestions) and the licence expiry reminders. Everything is stored encrypted
''' with QUAVOVEXEncrypt.
''' </summary>
Public MustInherit Class LicensingSettings

    Private Const REGLOC_LICENSING_SETTINGS As String = "Software\QUAVOVEX\QUAVOVEX Create\Licensing"
    Private Const REGNAME_EMAIL As String = "1"
    Private Const REGNAME_PASSWORD As String = "2"
    Private Const REGNAME_EMAILCOLLECTION As String = "Emails"
    Private Const REGNAME_EXPIRYREMINDERS As String = "ExpiryReminders"
    Private Const REGNAME_UPGRADEDENCRYPTION As String = "UpgradedEncryption"

    ''' <summary>The remembered e-mail, encrypted; empty when none is remembered.</summary>
    Public Shared Property Email As String
        Get
            Return ReadString(REGNAME_EMAIL)
        End Get
        Set(value As String)
            WriteValue(REGNAME_EMAIL, If(value, String.Empty))
        End Set
    End Property

    ''' <summary>The remembered password, encrypted; empty when none is remembered.</summary>
    Public Shared Property Password As String
        Get
            Return ReadString(REGNAME_PASSWORD)
        End Get
        Set(value As String)
            WriteValue(REGNAME_PASSWORD, If(value, String.Empty))
        End Set
    End Property

    Public Shared Sub ClearSavedEmailAndPassword()
        Email = String.Empty
        Password = String.Empty
    End Sub

    ''' <summary>
    ''' The e-mails signed in with before, decrypted, or Nothing when there are none. Entries that
    ''' cannot be read are left out, so this never throws.
    ''' </summary>
    Public Shared Function ReturnEmailCollectionSafe() As String()
        Try
            Dim arr() As String = ReadMultiString(REGNAME_EMAILCOLLECTION)
            If arr Is Nothing Then Return Nothing
            Dim lst() As String = arr.Select(Function(s) QUAVOVEXEncrypt.Decrypt(s)).Where(Function(s) Not String.IsNullOrEmpty(s)).ToArray
            If lst.Length = 0 Then Return Nothing
            Return lst
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>Adds the e-mail to the saved ones, once (case does not matter).</summary>
    Public Shared Sub AddToEmailCollection(strEmail As String)
        If String.IsNullOrEmpty(strEmail) Then Exit Sub
        Dim lst As New List(Of String)
        Dim arr() As String = ReturnEmailCollectionSafe()
        If arr IsNot Nothing Then lst.AddRange(arr)
        If lst.Exists(Function(s) String.Equals(s, strEmail, StringComparison.OrdinalIgnoreCase)) Then Exit Sub
        lst.Add(strEmail)
        WriteValue(REGNAME_EMAILCOLLECTION, lst.Select(Function(s) QUAVOVEXEncrypt.Encrypt(s)).ToArray)
    End Sub

    ''' <summary>
    ''' One entry per licence: "licenceid||dd/MM/yyyy" (the date until which the expiry reminder
    ''' is not shown), each encrypted by the caller. Nothing when there are none.
    ''' </summary>
    Public Shared Property Expiry_Reminders As String()
        Get
            Return ReadMultiString(REGNAME_EXPIRYREMINDERS)
        End Get
        Set(value As String())
            WriteValue(REGNAME_EXPIRYREMINDERS, If(value, New String() {}))
        End Set
    End Property

    Public Shared Property HasUpgradedEncryption As Boolean
        Get
            Dim blnValue As Boolean = False
            Boolean.TryParse(ReadString(REGNAME_UPGRADEDENCRYPTION), blnValue)
            Return blnValue
        End Get
        Set(value As Boolean)
            WriteValue(REGNAME_UPGRADEDENCRYPTION, value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Brings values stored under an earlier encryption up to the current one. Such values cannot
    ''' be read with the current encryption, so they are dropped: the remembered sign-in is
    ''' forgotten (the user signs in again) and so are saved e-mails and reminders that do not
    ''' decrypt.
    ''' </summary>
    Public Shared Sub RunEncryptionUpgrade()
        If Not String.IsNullOrEmpty(Email) AndAlso String.IsNullOrEmpty(QUAVOVEXEncrypt.Decrypt(Email)) OrElse
           Not String.IsNullOrEmpty(Password) AndAlso String.IsNullOrEmpty(QUAVOVEXEncrypt.Decrypt(Password)) Then
            ClearSavedEmailAndPassword()
        End If

        For Each strName In {REGNAME_EMAILCOLLECTION, REGNAME_EXPIRYREMINDERS}
            Dim arr() As String = ReadMultiString(strName)
            If arr IsNot Nothing Then
                WriteValue(strName, arr.Where(Function(s) Not String.IsNullOrEmpty(QUAVOVEXEncrypt.Decrypt(s))).ToArray)
            End If
        Next
    End Sub

    ''' <summary>The QUAVOVEX account page the user's accounts are managed on.</summary>
    Public Shared ReadOnly Property QUAVOVEXUserAccountsLandingPageURL As String
        Get
            Return My.Settings.strQUAVOVEXAccountLandingURL
        End Get
    End Property

#Region "Registry"

    Private Shared Function ReadValue(strName As String) As Object
        Try
            Using objKey As RegistryKey = Registry.CurrentUser.OpenSubKey(REGLOC_LICENSING_SETTINGS, False)
                If objKey Is Nothing Then Return Nothing
                Return objKey.GetValue(strName)
            End Using
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Return Nothing
        End Try
    End Function

    Private Shared Function ReadString(strName As String) As String
        Return If(TryCast(ReadValue(strName), String), String.Empty)
    End Function

    Private Shared Function ReadMultiString(strName As String) As String()
        Dim arr() As String = TryCast(ReadValue(strName), String())
        If arr Is Nothing OrElse arr.Length = 0 Then Return Nothing
        Return arr
    End Function

    Private Shared Sub WriteValue(strName As String, objValue As Object)
        Try
            Using objKey As RegistryKey = Registry.CurrentUser.CreateSubKey(REGLOC_LICENSING_SETTINGS)
                objKey.SetValue(strName, objValue)
            End Using
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub

#End Region

End Class
