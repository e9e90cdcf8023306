' Declares the client-side WCF contract for the licensing web service, together with the
' LibraryType enum that carries library codes in its messages. Each operation is declared three
' times: a blocking method, a Begin method that starts the same call and returns an IAsyncResult,
' and an End method that takes that IAsyncResult and yields the reply. A channel or client built
' on this interface sends each call under the SOAP Action on its attribute and expects the
' matching ReplyAction back. Library codes cross the wire as LibraryType members, which
' ServiceLevelUtil converts to and from its bit-flag ServiceLevel values.
Option Strict On
Option Explicit On


Namespace QUAVOVEXSpecLicensingWebService
    
    ''' <summary>
    ''' The DataContract Name and Namespace fix the XML type name this enum is read and written as.
    ''' They must equal the service's own names, or the serializer cannot match library values in
    ''' requests and replies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LibraryType", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS")>  _
    Public Enum LibraryType
        
        ''' <summary>
        ''' When EnumMember has no Value, DataContractSerializer writes an enum member by its name,
        ''' so the service sees member names, not numbers, and renaming a member changes the wire
        ''' value. The numbers matter locally: ConvertWSLibraryCodeToLocal maps 0 to
        ''' ServiceLevel.ArchitectureBasic, which is flag 1.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CreateArchitectureSimple = 0
        
        ''' <summary>
        ''' ConvertWSLibraryCodeToLocal maps 1 to ServiceLevel.ArchitectureFull, flag 2, and
        ''' ConvertLocalLibraryCodeToWS maps flag 2 back to 1.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CreateArchitectureFull = 1
        
        ''' <summary>
        ''' Maps to ServiceLevel.Services, flag 4, which GetServiceLevelString prints as "Services".
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CreateServices = 2
        
        ''' <summary>
        ''' Worked case: CreateStructure is 3, and ConvertWSLibraryCodeToLocal(3) returns
        ''' Structural, 8. ReturnTechnicalContentValueForLibraries ORs each converted code into a
        ''' running total, so libraries 1 and 3 give 2 Or 8 = 10.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CreateStructure = 3
        
        ''' <summary>
        ''' This is the highest member. ConvertWSLibraryCodeToLocal returns -1 for any code outside
        ''' 0 to 4, so a member added here also needs a case there and in
        ''' ConvertLocalLibraryCodeToWS.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        CreateLandscape = 4
    End Enum
    
    ''' <summary>
    ''' ConfigurationName is the string that a client endpoint's contract setting in the application
    ''' configuration must name, so that WCF binds that endpoint to this interface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="QUAVOVEXSpecLicensingWebService.PivotalLicensingWebService")>  _
    Public Interface PivotalLicensingWebService
        
        ''' <summary>
        ''' This is the synchronous form: it blocks the calling thread until the reply for this
        ''' Action arrives or the channel faults, then returns the deserialized LicenceInfo.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/AddNewUser", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/AddNewUserResponse")>  _
        Function AddNewUser(ByVal LicenceId As String, ByVal UserDetails As QUAVOVEXSpecLicensingWebService.UserAccountInfo, ByVal partialFill As Boolean) As QUAVOVEXSpecLicensingWebService.LicenceInfo
        
        ''' <summary>
        ''' AsyncPattern:=True marks this as the start half of the same operation. It shares the
        ''' Action of AddNewUser, so both send identical messages. It returns at once, and callback
        ''' runs with the IAsyncResult when the reply is ready, with asyncState available as that
        ''' result's AsyncState.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/AddNewUser", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/AddNewUserResponse")>  _
        Function BeginAddNewUser(ByVal LicenceId As String, ByVal UserDetails As QUAVOVEXSpecLicensingWebService.UserAccountInfo, ByVal partialFill As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' End methods carry no attribute because WCF pairs them with their Begin method by name.
        ''' Call it once with the IAsyncResult from BeginAddNewUser to receive the LicenceInfo; any
        ''' fault from the call is thrown here rather than from Begin.
        ''' </summary>
        Function EndAddNewUser(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.LicenceInfo
        
        ''' <summary>
        ''' Sends both the existing and the new UserAccountInfo in one message. Keep the argument
        ''' order: the two details parameters share a type, so swapping them still compiles.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/ChangeUserAccount", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/ChangeUserAccountResponse")>  _
        Function ChangeUserAccount(ByVal LicenceId As String, ByVal existingUserDetails As QUAVOVEXSpecLicensingWebService.UserAccountInfo, ByVal newUserDetails As QUAVOVEXSpecLicensingWebService.UserAccountInfo, ByVal partialFill As Boolean, ByVal NonAdminCanUpdate As Boolean) As QUAVOVEXSpecLicensingWebService.LicenceInfo
        
        ''' <summary>
        ''' This is the Begin half of ChangeUserAccount. As in every Begin method here, the message
        ''' arguments come first, in the same order as the blocking form, followed by callback and
        ''' asyncState.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/ChangeUserAccount", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/ChangeUserAccountResponse")>  _
        Function BeginChangeUserAccount(ByVal LicenceId As String, ByVal existingUserDetails As QUAVOVEXSpecLicensingWebService.UserAccountInfo, ByVal newUserDetails As QUAVOVEXSpecLicensingWebService.UserAccountInfo, ByVal partialFill As Boolean, ByVal NonAdminCanUpdate As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Completes BeginChangeUserAccount and returns the LicenceInfo carried in the reply.
        ''' </summary>
        Function EndChangeUserAccount(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.LicenceInfo
        
        ''' <summary>
        ''' Both arguments are adjacent Strings, so swapping them still compiles. The service's
        ''' answer comes back as a ResultObj.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/VerifyUserAccount", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/VerifyUserAccountResponse")>  _
        Function VerifyUserAccount(ByVal Username As String, ByVal Password As String) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/VerifyUserAccount", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/VerifyUserAccountResponse")>  _
        Function BeginVerifyUserAccount(ByVal Username As String, ByVal Password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Completes BeginVerifyUserAccount. It must receive the same IAsyncResult object that
        ''' Begin returned.
        ''' </summary>
        Function EndVerifyUserAccount(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        ''' <summary>
        ''' Only an email address is sent, and the reply is a LicenceInfoCollection, so one address
        ''' can come back with several licences.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/Authenticate", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/AuthenticateResponse")>  _
        Function Authenticate(ByVal emailAddress As String) As QUAVOVEXSpecLicensingWebService.LicenceInfoCollection
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/Authenticate", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/AuthenticateResponse")>  _
        Function BeginAuthenticate(ByVal emailAddress As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Completes BeginAuthenticate and returns the collection from the reply.
        ''' </summary>
        Function EndAuthenticate(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.LicenceInfoCollection
        
        ''' <summary>
        ''' LicenceId, emailAddress, machineID and machineName are four adjacent strings, so
        ''' positional callers must keep this order. Library is a LibraryType, so a local
        ''' ServiceLevel flag must first go through ConvertLocalLibraryCodeToWS and then be cast;
        ''' for example, Landscape 16 becomes 4, CreateLandscape.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/TakeASeat", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/TakeASeatResponse")>  _
        Function TakeASeat(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As QUAVOVEXSpecLicensingWebService.LibraryType) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/TakeASeat", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/TakeASeatResponse")>  _
        Function BeginTakeASeat(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As QUAVOVEXSpecLicensingWebService.LibraryType, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndTakeASeat(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        ''' <summary>
        ''' Sends the same message as TakeASeat plus a trailing ClientVersion string, under its own
        ''' Action. The service therefore treats the two as separate operations, not as overloads of
        ''' one.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/TakeASeat2", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/TakeASeat2Response")>  _
        Function TakeASeat2(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As QUAVOVEXSpecLicensingWebService.LibraryType, ByVal ClientVersion As String) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/TakeASeat2", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/TakeASeat2Response")>  _
        Function BeginTakeASeat2(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal machineName As String, ByVal Library As QUAVOVEXSpecLicensingWebService.LibraryType, ByVal ClientVersion As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Completes BeginTakeASeat2. It yields a ResultObj just as EndTakeASeat does.
        ''' </summary>
        Function EndTakeASeat2(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        ''' <summary>
        ''' Libraries is an array, so one call can release several library types. Build it by
        ''' converting each set ServiceLevel flag on its own, because ConvertLocalLibraryCodeToWS
        ''' returns -1 for a combined value such as 3.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/GiveUpSeats", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/GiveUpSeatsResponse")>  _
        Function GiveUpSeats(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal Libraries() As QUAVOVEXSpecLicensingWebService.LibraryType) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/GiveUpSeats", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/GiveUpSeatsResponse")>  _
        Function BeginGiveUpSeats(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal Libraries() As QUAVOVEXSpecLicensingWebService.LibraryType, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGiveUpSeats(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        ''' <summary>
        ''' SignOut sends no library, only the licence, address and machine identifiers.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/SignOut", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/SignOutResponse")>  _
        Function SignOut(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/SignOut", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/SignOutResponse")>  _
        Function BeginSignOut(ByVal LicenceId As String, ByVal emailAddress As String, ByVal machineID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndSignOut(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        ''' <summary>
        ''' Unlike TakeASeat, Library comes second here, before emailAddress and machineID. Code
        ''' adapted from a TakeASeat call must reorder its arguments to match.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/PollLicense", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/PollLicenseResponse")>  _
        Function PollLicense(ByVal LicenceId As String, ByVal Library As QUAVOVEXSpecLicensingWebService.LibraryType, ByVal emailAddress As String, ByVal machineID As String) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/PollLicense", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/PollLicenseResponse")>  _
        Function BeginPollLicense(ByVal LicenceId As String, ByVal Library As QUAVOVEXSpecLicensingWebService.LibraryType, ByVal emailAddress As String, ByVal machineID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Completes BeginPollLicense. If the caller has not waited on the IAsyncResult, this call
        ''' blocks until the reply arrives.
        ''' </summary>
        Function EndPollLicense(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        ''' <summary>
        ''' Returns a LibraryInfoCollection. ReturnTechnicalContentValueForLibraries folds
        ''' LibraryInfo items into one flag value by OR, so a library that appears twice counts only
        ''' once.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/GetLibraryInfo", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/GetLibraryInfoResponse")>  _
        Function GetLibraryInfo(ByVal LicenceID As String, ByVal partialFill As Boolean) As QUAVOVEXSpecLicensingWebService.LibraryInfoCollection
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/GetLibraryInfo", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/GetLibraryInfoResponse")>  _
        Function BeginGetLibraryInfo(ByVal LicenceID As String, ByVal partialFill As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetLibraryInfo(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.LibraryInfoCollection
        
        ''' <summary>
        ''' Has the same reply type as GetLibraryInfo, but sends emailAddress as well as LicenceID.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/GetLibrariesForUser", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/GetLibrariesForUserResponse")>  _
        Function GetLibrariesForUser(ByVal LicenceID As String, ByVal emailAddress As String) As QUAVOVEXSpecLicensingWebService.LibraryInfoCollection
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/GetLibrariesForUser", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/GetLibrariesForUserResponse")>  _
        Function BeginGetLibrariesForUser(ByVal LicenceID As String, ByVal emailAddress As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetLibrariesForUser(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.LibraryInfoCollection
        
        ''' <summary>
        ''' The ReplyAction text is split with &amp; over two lines only for length. The two
        ''' literals form one constant string, which must still match the service's reply action
        ''' exactly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/GetUserAccountsLinkedToLicence", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/GetUserAccountsLinkedToLicenceRespon"& _
            "se")>  _
        Function GetUserAccountsLinkedToLicence(ByVal LicenceId As String) As QUAVOVEXSpecLicensingWebService.UserAccountInfo()
        
        ''' <summary>
        ''' Carries the same split ReplyAction constant as the blocking form, so both halves expect
        ''' the same reply message.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/GetUserAccountsLinkedToLicence", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/GetUserAccountsLinkedToLicenceRespon"& _
            "se")>  _
        Function BeginGetUserAccountsLinkedToLicence(ByVal LicenceId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns a plain array of UserAccountInfo, unlike the collection types of the other list
        ''' operations.
        ''' </summary>
        Function EndGetUserAccountsLinkedToLicence(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.UserAccountInfo()
        
        ''' <summary>
        ''' Returns a single LicenceInfo selected by both LicenceId and EmailAddress.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/ReturnAllLicenceInfo", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/ReturnAllLicenceInfoResponse")>  _
        Function ReturnAllLicenceInfo(ByVal LicenceId As String, ByVal EmailAddress As String) As QUAVOVEXSpecLicensingWebService.LicenceInfo
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/ReturnAllLicenceInfo", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/ReturnAllLicenceInfoResponse")>  _
        Function BeginReturnAllLicenceInfo(ByVal LicenceId As String, ByVal EmailAddress As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndReturnAllLicenceInfo(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.LicenceInfo
        
        ''' <summary>
        ''' Takes the same two identifiers as ReturnAllLicenceInfo, but its reply is a ResultObj
        ''' rather than licence data.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/DeleteRegistration", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/DeleteRegistrationResponse")>  _
        Function DeleteRegistration(ByVal LicenceId As String, ByVal emailAddress As String) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/DeleteRegistration", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/DeleteRegistrationResponse")>  _
        Function BeginDeleteRegistration(ByVal LicenceId As String, ByVal emailAddress As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndDeleteRegistration(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        ''' <summary>
        ''' Sends a licence and one Boolean, and returns a ResultObj.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/SetAdminSettings", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/SetAdminSettingsResponse")>  _
        Function SetAdminSettings(ByVal LicenceId As String, ByVal isAdmin As Boolean) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/SetAdminSettings", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/SetAdminSettingsResponse")>  _
        Function BeginSetAdminSettings(ByVal LicenceId As String, ByVal isAdmin As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndSetAdminSettings(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        ''' <summary>
        ''' UpdatePermission is sent as a Dictionary(Of String, Integer), which
        ''' DataContractSerializer writes as a list of key/value entries. The whole map travels in
        ''' one message for the licence.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/AlterAllPermissionsForALicence", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/AlterAllPermissionsForALicenceResponse")>  _
        Function AlterAllPermissionsForALicence(ByVal LicenceId As String, ByVal UpdatePermission As System.Collections.Generic.Dictionary(Of String, Integer)) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/AlterAllPermissionsForALicence", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/AlterAllPermissionsForALicenceResponse")>  _
        Function BeginAlterAllPermissionsForALicence(ByVal LicenceId As String, ByVal UpdatePermission As System.Collections.Generic.Dictionary(Of String, Integer), ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndAlterAllPermissionsForALicence(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.ResultObj
        
        ''' <summary>
        ''' The reply is a bare Boolean, so EndCheckLicenceType returns it directly, with no result
        ''' object to inspect.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/CheckLicenceType", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/CheckLicenceTypeResponse")>  _
        Function CheckLicenceType(ByVal LicenceId As String) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/CheckLicenceType", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/CheckLicenceTypeResponse")>  _
        Function BeginCheckLicenceType(ByVal LicenceId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndCheckLicenceType(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' GetPrivacySettings and SetPrivacySettings both return the same PrivacyResults type, so
        ''' one reader serves either reply.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/GetPrivacySettings", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/GetPrivacySettingsResponse")>  _
        Function GetPrivacySettings(ByVal LicenceID As String) As QUAVOVEXSpecLicensingWebService.PrivacyResults
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/GetPrivacySettings", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/GetPrivacySettingsResponse")>  _
        Function BeginGetPrivacySettings(ByVal LicenceID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetPrivacySettings(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.PrivacyResults
        
        ''' <summary>
        ''' Sends Username and LicenceID along with a PrivacySettings object. Note that the
        ''' parameter order starts with Username here, unlike most operations, which lead with the
        ''' licence.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/SetPrivacySettings", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/SetPrivacySettingsResponse")>  _
        Function SetPrivacySettings(ByVal Username As String, ByVal LicenceID As String, ByVal Settings As QUAVOVEXSpecLicensingWebService.PrivacySettings) As QUAVOVEXSpecLicensingWebService.PrivacyResults
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/SetPrivacySettings", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/SetPrivacySettingsResponse")>  _
        Function BeginSetPrivacySettings(ByVal Username As String, ByVal LicenceID As String, ByVal Settings As QUAVOVEXSpecLicensingWebService.PrivacySettings, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndSetPrivacySettings(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.PrivacyResults
        
        ''' <summary>
        ''' Returns the licence's seats in use as a SeatsInUseByUserCollection.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/PivotalLicensingWebService/ReturnSeatsInUseGroupByUser", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/ReturnSeatsInUseGroupByUserResponse")>  _
        Function ReturnSeatsInUseGroupByUser(ByVal LicenceID As String) As QUAVOVEXSpecLicensingWebService.SeatsInUseByUserCollection
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://tempuri.org/PivotalLicensingWebService/ReturnSeatsInUseGroupByUser", ReplyAction:="http://tempuri.org/PivotalLicensingWebService/ReturnSeatsInUseGroupByUserResponse")>  _
        Function BeginReturnSeatsInUseGroupByUser(ByVal LicenceID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' This is the last End method of the interface. As with every pair here, it must be called
        ''' once per Begin call, with that call's IAsyncResult.
        ''' </summary>
        Function EndReturnSeatsInUseGroupByUser(ByVal result As System.IAsyncResult) As QUAVOVEXSpecLicensingWebService.SeatsInUseByUserCollection
    End Interface
    
End Namespace
