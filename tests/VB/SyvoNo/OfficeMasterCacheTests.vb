Imports System.Threading
Imports System.Windows.Forms
Imports ElteNex.QUAVOVEXOnlineService
Imports NorleZo
Imports SyvoNo

''' <summary>020's office-master cache, filled from the office-master store of the servers' stand-in.</summary>
Public Class OfficeMasterCacheTests
    Implements IClassFixture(Of StandInServer)

    Public Sub New(objServer As StandInServer)
    End Sub

    <Fact>
    Public Sub TheCacheListsThePublishedOfficeMastersForALicensedUserOnly()
        ' Under Mono, System.Web's encoder (other parts' tests use it) swaps the process's configuration
        ' for a web one, after which the service clients find no endpoints: this runs in a domain of its own.
        Assert.True(ElteNexTests.ConfiguredDomain.Run(File.ReadAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile), AddressOf ListPublishedOfficeMasters))
    End Sub

    Private Shared Function ListPublishedOfficeMasters() As Boolean
        Dim client As New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
        Dim strClassification = "C-1-" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim publishedID = Guid.NewGuid(), draftID = Guid.NewGuid()
        client.PublishOfficeMaster2({New OfficeMasterInfoCompressed With {._OfficeMaster_ID = publishedID, ._Classification = strClassification,
                                     ._Clause_Number = "10", ._Title = "Published clause"}}, "")
        client.SaveToDraft2({New OfficeMasterInfoCompressed With {._OfficeMaster_ID = draftID, ._Classification = strClassification,
                             ._Clause_Number = "20", ._Title = "Draft clause"}}, "", False)
        ' The permissions the program runs on without sign-in: no office-master actions, so no drafts.
        PermissionsManager.SharedManager.SetDefaultPermissions()

        ' On the read-only licence the program runs on without a licence, the cache is not refreshed.
        OfficeMasterCache.SharedManager.Init(LicenceInfo.GetReadOnlyLicence())
        OfficeMasterCache.SharedManager.UpdateCache(True, True)
        Assert.Null(OfficeMasterCache.SharedManager.GetOMByID(publishedID))

        OfficeMasterCache.SharedManager.UpdateLicence(New LicenceInfo With {.ReadOnlyMode = False, .CurrentUser = New SeatInfo With {.EmailAddress = "user@example.com"}})
        OfficeMasterCache.SharedManager.UpdateCache(True, True)
        Assert.Equal("Published clause", OfficeMasterCache.SharedManager.GetOMByID(publishedID).Title)
        Assert.Equal({publishedID}, OfficeMasterCache.SharedManager.GetOMByClassification(strClassification).Select(Function(o) o.OfficeMaster_ID).ToArray())
        Return True
    End Function

    <Fact>
    Public Sub ACheckThatReachesNoServerLeavesTheWindowsThreadItsContext()
        ' The tests' configuration, with the office masters' service where nothing listens.
        Dim strConfig = File.ReadAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile).Replace("127.0.0.1:8741/OfficeMasters.svc", "127.0.0.1:9/OfficeMasters.svc")
        Assert.True(ElteNexTests.ConfiguredDomain.Run(strConfig, AddressOf CheckWithNoServer))
    End Sub

    Private Shared Function CheckWithNoServer() As Boolean
        Using objWindow As New Form()
            objWindow.CreateControl()
            Dim objContext = SynchronizationContext.Current
            OfficeMasterCache.SharedManager.Init(New LicenceInfo With {.ReadOnlyMode = False, .CurrentUser = New SeatInfo With {.EmailAddress = "user@example.com"}})
            ' The two-minute check: its call on the window's thread fails, and the check logs it.
            OfficeMasterCache.SharedManager.UpdateCacheAsync(False, True)
            Return TypeOf objContext Is WindowsFormsSynchronizationContext AndAlso SynchronizationContext.Current Is objContext
        End Using
    End Function

End Class
