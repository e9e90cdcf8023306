' Stand-in for the program's licence server (not the maker's service). It holds no licence and no account, so every
' operation refuses, with a result the program has a dialog for, and the program goes on in its read-only mode:
'   VerifyUserAccount (sign-in)  1001: no such account, so the sign-in form stays open and offers "Open read only";
'   Authenticate                 1011: the "problem with the licensing service" dialog that offers "Open Read Only";
'   ReturnAllLicenceInfo         1028: the user is not on the licence, so the program asks to be added (AddNewUser);
'   AddNewUser and the rest      1001: "This licence key could not be found" / no licence.
' Nothing is Nothing and no call fails in transport; no key, seat or library is ever granted.
Imports NorleZo.QUAVOVEXSpecLicensingWebService

Namespace Global.QUAVOVEXServices

    Public Class LicensingImpl

        Private Shared Function Refusal(number As Integer) As ResultObj
            Return New ResultObj With {.Success = False, .Number = number,
                                       .Details = "This stand-in licence service holds no licence and no account: the program runs read-only."}
        End Function

        Private Shared Function NoLicence(number As Integer) As LicenceInfo
            Return New LicenceInfo With {.Result = Refusal(number)}
        End Function

        Private Shared Function NoLibraries() As LibraryInfoCollection
            Return New LibraryInfoCollection With {.Result = Refusal(1001), .Libraries = {}}
        End Function

        Public Function VerifyUserAccount(Username As String, Password As String) As ResultObj
            Return Refusal(1001)
        End Function

        Public Function Authenticate(emailAddress As String) As LicenceInfoCollection
            Return New LicenceInfoCollection With {.Result = Refusal(1011), .Licences = {}}
        End Function

        Public Function ReturnAllLicenceInfo(LicenceId As String, EmailAddress As String) As LicenceInfo
            Return NoLicence(1028)
        End Function

        Public Function AddNewUser(LicenceId As String, UserDetails As UserAccountInfo, partialFill As Boolean) As LicenceInfo
            Return NoLicence(1001)
        End Function

        Public Function ChangeUserAccount(LicenceId As String, existingUserDetails As UserAccountInfo, newUserDetails As UserAccountInfo, partialFill As Boolean, NonAdminCanUpdate As Boolean) As LicenceInfo
            Return NoLicence(1001)
        End Function

        Public Function TakeASeat(LicenceId As String, emailAddress As String, machineID As String, machineName As String, Library As LibraryType) As ResultObj
            Return Refusal(1001)
        End Function

        Public Function TakeASeat2(LicenceId As String, emailAddress As String, machineID As String, machineName As String, Library As LibraryType, ClientVersion As String) As ResultObj
            Return Refusal(1001)
        End Function

        Public Function GiveUpSeats(LicenceId As String, emailAddress As String, machineID As String, Libraries As LibraryType()) As ResultObj
            Return Refusal(1001)
        End Function

        Public Function SignOut(LicenceId As String, emailAddress As String, machineID As String) As ResultObj
            Return Refusal(1001)
        End Function

        Public Function PollLicense(LicenceId As String, Library As LibraryType, emailAddress As String, machineID As String) As ResultObj
            Return Refusal(1001)
        End Function

        Public Function GetLibraryInfo(LicenceID As String, partialFill As Boolean) As LibraryInfoCollection
            Return NoLibraries()
        End Function

        Public Function GetLibrariesForUser(LicenceID As String, emailAddress As String) As LibraryInfoCollection
            Return NoLibraries()
        End Function

        Public Function GetUserAccountsLinkedToLicence(LicenceId As String) As UserAccountInfo()
            Return {}
        End Function

        Public Function DeleteRegistration(LicenceId As String, emailAddress As String) As ResultObj
            Return Refusal(1001)
        End Function

        Public Function SetAdminSettings(LicenceId As String, isAdmin As Boolean) As ResultObj
            Return Refusal(1001)
        End Function

        Public Function AlterAllPermissionsForALicence(LicenceId As String, UpdatePermission As Dictionary(Of String, Integer)) As ResultObj
            Return Refusal(1001)
        End Function

        Public Function CheckLicenceType(LicenceId As String) As Boolean
            Return False
        End Function

        Public Function GetPrivacySettings(LicenceID As String) As PrivacyResults
            Return New PrivacyResults With {.Result = Refusal(1001)}
        End Function

        Public Function SetPrivacySettings(Username As String, LicenceID As String, Settings As PrivacySettings) As PrivacyResults
            Return New PrivacyResults With {.Result = Refusal(1001)}
        End Function

        Public Function ReturnSeatsInUseGroupByUser(LicenceID As String) As SeatsInUseByUserCollection
            Return New SeatsInUseByUserCollection With {.Result = Refusal(1001), .ListOfSeatsInUseByUser = {}}
        End Function

    End Class

End Namespace
