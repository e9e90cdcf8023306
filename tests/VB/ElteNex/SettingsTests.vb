Imports ElteNex.Settings
Imports Microsoft.Win32

Namespace ElteNexTests

    ''' <summary>
    ''' The user's settings kept in the registry (Mono keeps its own registry under ~/.mono). They
    ''' change what the whole test run reads (a proxy among them), so they run on their own.
    ''' </summary>
    <Collection("Process-wide settings")>
    Public Class SettingsTests
        Implements IDisposable

        ''' <summary>
        ''' Every registry key these tests write lies under this path in the current user's hive,
        ''' and Dispose deletes those subkeys.
        ''' </summary>
        Private Const ROOT As String = "Software\QUAVOVEX\QUAVOVEX Create"
        ''' <summary>
        ''' xUnit builds a new instance for each test, so this captures the maximum as it was before
        ''' that test, and Dispose restores it.
        ''' </summary>
        Private ReadOnly _intMaxRecent As Integer = BasicSettings.MaximumRecentDocuments

        Public Sub Dispose() Implements IDisposable.Dispose
            BasicSettings.MaximumRecentDocuments = _intMaxRecent
            ' Passing False to DeleteSubKeyTree stops it throwing when a key is absent, so cleanup
            ' runs whatever the test wrote.
            For Each strKey In {"File MRU", "Place MRU", "Proxy", "Storage", "SilentLogin", "Display"}
                Registry.CurrentUser.DeleteSubKeyTree(ROOT & "\" & strKey, False)
            Next
        End Sub

        <Fact>
        Public Sub RecentDocumentsKeepTheLatestFirstUpToTheMaximum()
            ' The list is cleared first so the test starts from an empty list.
            Registry.CurrentUser.DeleteSubKeyTree(ROOT & "\File MRU", False)
            BasicSettings.MaximumRecentDocuments = 2

            MRULists.AddRecentDocument("/jobs/a.spex")
            MRULists.AddRecentDocument("/jobs/b.spex")
            ' Documents match regardless of case: this moves the earlier entry to the front
            ' instead of adding a second one, and keeps the newest spelling. With a maximum of 2
            ' the list runs a; b, a; then A, b.
            MRULists.AddRecentDocument("/JOBS/A.spex")
            Assert.Equal({"/JOBS/A.spex", "/jobs/b.spex"}, MRULists.MRUDocuments)

            ' A third distinct document pushes out the oldest, giving c, A.
            MRULists.AddRecentDocument("/jobs/c.spex")
            Assert.Equal({"/jobs/c.spex", "/JOBS/A.spex"}, MRULists.MRUDocuments)

            ' Removal also matches regardless of case, so the stored upper-case entry goes.
            MRULists.RemoveRecentDocument("/jobs/a.spex")
            Assert.Equal({"/jobs/c.spex"}, MRULists.MRUDocuments)
            ' The places list holds the folders of the added documents.
            Assert.Equal("/jobs", MRULists.MRUPlaces.First())
        End Sub

        <Fact>
        Public Sub ProxyPasswordIsStoredEncryptedAndGivesTheProxyCredentials()
            ProxySettings.DoNotUseProxy = False
            ProxySettings.ProxyHostname = "127.0.0.1"
            ProxySettings.ProxyPort = 3128
            ProxySettings.BypassProxy = False
            ProxySettings.ProxyUsername = "OFFICE\bob"
            ProxySettings.ProxyPass = "s3cret"

            ' The raw registry value must be non-empty and must not contain the password in plain
            ' text, while the property still reads the password back.
            Dim strStored As String = CStr(Registry.CurrentUser.OpenSubKey(ROOT & "\Proxy").GetValue("ProxyPass"))
            Assert.False(String.IsNullOrEmpty(strStored))
            Assert.DoesNotContain("s3cret", strStored)
            Assert.Equal("s3cret", ProxySettings.ProxyPass)

            Dim objProxy = CType(ProxySettings.GetProxyServerFromSettings(), Net.WebProxy)
            ' The proxy address is built from the host name and port.
            Assert.Equal(New Uri("http://127.0.0.1:3128/"), objProxy.Address)
            Dim objCredential = objProxy.Credentials.GetCredential(objProxy.Address, "Basic")
            ' The stored user name is split at the backslash into domain and user for the
            ' credential.
            Assert.Equal({"OFFICE", "bob", "s3cret"}, {objCredential.Domain, objCredential.UserName, objCredential.Password})

            ProxySettings.DoNotUseProxy = True
            ' With the proxy turned off, no proxy object is returned.
            Assert.Null(ProxySettings.GetProxyServerFromSettings())
        End Sub

        <Fact>
        Public Sub DisplaySettingsPickTheClauseTypesShown()
            ' With the Display key removed, the bitwise value comes from the defaults.
            Registry.CurrentUser.DeleteSubKeyTree(ROOT & "\Display", False)
            Assert.Equal(254, DisplaySettings.GetEntityTypeBitwise)
            DisplaySettings.ShowResourcesSystemOutline = False
            DisplaySettings.ShowResourcesExecution = False
            DisplaySettings.ShowResourcesCustom = False
            DisplaySettings.ShowResourcesCompletion = False
            DisplaySettings.ShowResourcesFacilityManagement = False
            DisplaySettings.ShowResourcesContractCommon = False

            ' With six display switches off, the active filters are exactly these three types, in
            ' this order, while the bitwise value asserted next holds only two of them.
            Assert.Equal({DorvaBex.Entity.enumEntityType.ManufacturerProduct, DorvaBex.Entity.enumEntityType.SystemPerformance, DorvaBex.Entity.enumEntityType.ContractSpecifics}.Select(Function(t) CInt(t)), DisplaySettings.GetActiveFilters.Select(Function(t) CInt(t)))
            Assert.Equal(DisplaySettings.enumEntityTypeBitwise.ManufacturerProduct Or DisplaySettings.enumEntityTypeBitwise.SystemPerformance, CType(DisplaySettings.GetEntityTypeBitwise, DisplaySettings.enumEntityTypeBitwise))
        End Sub

        <Fact>
        Public Sub StorageFolderIsReadBackAndDefaultsToMyDocuments()
            Registry.CurrentUser.DeleteSubKeyTree(ROOT & "\Storage", False)
            ' With the Storage key absent, the documents folder falls back to My Documents; a
            ' value that has been set is read back as written.
            Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), StorageSettings.Documents)
            StorageSettings.Documents = "/srv/jobs"
            Assert.Equal("/srv/jobs", StorageSettings.Documents)
        End Sub

        <Fact>
        Public Sub SilentLoginsStoreEncryptedCredentials()
            SilentLoginSettings.CISUsername = "ann@example.org"
            SilentLoginSettings.CISPassword = "pa55"
            SilentLoginSettings.CISProduct = "CIS Online"

            Dim objKey = Registry.CurrentUser.OpenSubKey(ROOT & "\SilentLogin\CIS")
            ' The values named "1" and "2" hold the user name and password in encrypted form; the
            ' properties give them back decrypted.
            Assert.DoesNotContain("pa55", CStr(objKey.GetValue("2")))
            Assert.DoesNotContain("ann@", CStr(objKey.GetValue("1")))
            Assert.Equal("ann@example.org", SilentLoginSettings.CISUsername)
            Assert.Equal("pa55", SilentLoginSettings.CISPassword)
            ' The plain CIS string starts with the name and password separated by bars; more
            ' fields may follow.
            Assert.StartsWith("ann@example.org|pa55|", SilentLoginSettings.ToCISString())
            Assert.False(String.IsNullOrEmpty(SilentLoginSettings.GetEncryptCISString()))

            ' Without both a name and a password there is nothing to log in with.
            SilentLoginSettings.BuildRegUsername = ""
            SilentLoginSettings.BuildRegPassword = ""
            Assert.Equal(String.Empty, SilentLoginSettings.GetEncryptBRegString())
        End Sub

    End Class

    ''' <summary>
    ''' DisableParallelization keeps the tests in this collection from running alongside any other
    ''' collection, since the dialog tests and settings tests share process-wide state.
    ''' </summary>
    <CollectionDefinition("Process-wide settings", DisableParallelization:=True)>
    Public Class ProcessWideSettingsCollection
    End Class

End Namespace
