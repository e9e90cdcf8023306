' Signs a user in to a licensing web service, finds their licence, checks out library seats, and
' then polls those seats every timer tick. DoSignInAndLicenceCheck runs the steps in order:
' credentials (stored or typed), licence choice in GetLicenceForUserAccount, expiry checks, then
' TakeSeats. Only full success stores the result in m_objCurrentLicence, which polling,
' ChangeLibraries and sign-out all read. Processes on one machine share a named mutex and a
' memory-mapped XML list of running instances. A seat is given back only when no other instance of
' the same user and licence still uses that library.
Imports System.ServiceModel
Imports System.ServiceModel.Security
Imports ElteNex.Util
Imports ElteNex.Settings
Imports System.IO.MemoryMappedFiles
Imports ElteNex
Imports System.Management
Imports System.Runtime.InteropServices
Imports NorleZo.QUAVOVEXSpecLicensingWebService
Imports System.Xml.Linq
Imports System.Threading
Imports System.IO

Public Class LicensingManager
    ''' <summary>
    ''' Pairs one library flag with the outcome of polling it. Ping returns one of these for each
    ''' library held, and DoCheckOnTimerTick adds up the Library values of the successful ones to
    ''' rebuild the technical content bit set.
    ''' </summary>
    Public Structure PingReturnObject
        Public Property Library As Integer
        Public Property ReturnValue As PingReturnValues
    End Structure

    ''' <summary>
    ''' Parameterless delegate used with BeginInvoke to start LoadRenewalPage and LoadPrerenewalPage
    ''' on a thread-pool thread, so the dialog code does not wait for Process.Start to finish
    ''' launching the address.
    ''' </summary>
    Private Delegate Sub renew()

    ''' <summary>
    ''' Ping sets Success, UserBooted, LicIDNotFound, SeriousSystemError, EmailNotFound,
    ''' UnknownError and ConnectionNotFound. DoCheckOnTimerTick treats UserBooted and
    ''' LibrariesBooted as a lost library and treats every other non-success value as a fatal error.
    ''' </summary>
    Public Enum PingReturnValues As Integer
        Success = 0         'pollLicense method returned after successful processing - user still has a seat
        LicIDNotFound = 1   'An attempt to use a licence ID that is not present on the SQL database - user may have logged in with an older SW version
        SeriousSystemError = 11 'One of several disaster situations - user has his copy regardless
        EmailNotFound = 12   'ANOTHER disaster where we cannot find the user in the database
        UnknownError = 13  'For anything else we cannot clearly identify from the database info
        UserBooted = 14     'Pollcall returned fine, but could not find the user amongst the connecteds. User has to exit now
        ConnectionNotFound = 15 'Service not running / available
        LibrariesBooted = 21     'Call to server on ping returned ok, but the libraries have changed
    End Enum

    Public Const LOGIN_RETRIES As Integer = 3
    Private Const MAXIMUM_TRIES As Integer = 1
    ''' <summary>
    ''' Permission value given to an account created through AddNewUser in PromptForLicenceCode, and
    ''' used there when the service returns no permissions. GetLicenceForUserAccount falls back to 0
    ''' instead.
    ''' </summary>
    Private Const DEFAULT_PERMISSIONS As Int16 = 30

#Region "Single Instance Storage"

    ''' <summary>
    ''' The field is shared by every manager in the process, but the constructor clears it. So each
    ''' new manager makes ReturnMachineUniqueID query the network adapters again.
    ''' </summary>
    Private Shared m_strReturnUID As String 'need to store so it only gets obtained once per run of this software 
#End Region

#Region "Multiple Instance Support"

    ''' <summary>
    ''' Named mutex that GetInstancesSharedMMF and WriteSharedInstanceMMF take around each access to
    ''' the shared view, so two processes never read and write the instance list at the same moment.
    ''' </summary>
    Dim mTex As Mutex
    ''' <summary>
    ''' Memory-mapped region holding the instance list as one line of XML text. Every process that
    ''' opens it under the same name sees the same bytes.
    ''' </summary>
    Dim mmf As MemoryMappedFile
    ''' <summary>
    ''' This process's id as text. It is the key that picks out this process's instance node in the
    ''' shared list when updating, removing or skipping it.
    ''' </summary>
    Dim gInstanceId As String

#End Region
#Region "Class variables"
    ''' <summary>
    ''' Owner of most dialogs shown here, and the control used to marshal the Handle methods onto
    ''' the UI thread with Invoke.
    ''' </summary>
    Private m_objOwningForm As Form
#End Region

#Region "Events"
    ''' <summary>
    ''' Raised by HandleFatalError after a poll fails in a way that is neither a success nor a boot.
    ''' By then the licence state is NoConnection and polling has stopped.
    ''' </summary>
    Public Event ConnectionLost()
    ''' <summary>
    ''' Raised by HandleUserBooted once no polled library survives. TechnicalContent is already 0
    ''' and the state is Booted when listeners run.
    ''' </summary>
    Public Event LicenseDisconnected()
    ''' <summary>
    ''' Raised after a successful sign-in, and whenever UpdateUserPermissions finds that the server
    ''' value differs from the one held by PermissionsManager.
    ''' </summary>
    Public Event PermissionsChanged()
    ''' <summary>
    ''' Carries the new bit set of libraries still held after a poll in which some libraries were
    ''' lost. m_objCurrentLicence has already been updated with it.
    ''' </summary>
    Public Event LibrariesChanged(ByVal NewTechnicalContent As Int32)
    ''' <summary>
    ''' Raised when the user asks for the licence administration site from a seat dialog or the
    ''' selection form. This class only forwards the request to its listeners.
    ''' </summary>
    Public Event LaunchAdminSite()
#End Region

#Region "Member variables"

    ''' <summary>
    ''' Licence the app is running under. It is set only when DoSignInAndLicenceCheck completes with
    ''' success. DoCheckOnTimerTick, GetLibrariesForCurrentLicence, AreOtherInstancesWithLibrary and
    ''' UpdateUserPermissions all read it.
    ''' </summary>
    Private m_objCurrentLicence As LicenceInfo
    ''' <summary>
    ''' WinForms timer, so ticks run on the UI thread and keep arriving while a modal dialog pumps
    ''' messages. That is why the Handle methods stop it before showing their dialogs.
    ''' </summary>
    Private m_objPingingTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Count of polls that ended badly. Ping adds at most one per call, and a successful poll or a
    ''' sign-out resets it to 0.
    ''' </summary>
    Private m_intFailCount As Integer
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Builds the poll timer and joins the cross-process instance list. The process that creates
    ''' the named mutex creates a 10,485,760-byte (10 × 1024 × 1024) mapping. Later processes open
    ''' the existing mapping; OpenExisting throws if no process still holds it open.
    ''' </summary>
    Public Sub New(ByVal objOwningForm As Form)
        Me.m_objOwningForm = objOwningForm
        m_objPingingTimer = New System.Windows.Forms.Timer()
        m_objPingingTimer.Interval = 300000 'number of milliseconds in five minutes
        ' The tick handler is attached once here. StartPingTimer and StopPingTimer only switch the
        ' timer on and off.
        AddHandler m_objPingingTimer.Tick, AddressOf m_objPingingTimer_Tick
        ' Clearing the shared cache means the adapter query in ReturnMachineUniqueID runs again
        ' after each new manager is built.
        m_strReturnUID = String.Empty

        'new faster code
        Dim mutexWasCreated As Boolean
        ' initiallyOwned is False, so building the manager never holds the lock. mutexWasCreated
        ' comes back True only in the process that brought the name into existence.
        mTex = New Mutex(False, "createinstancesmutex", mutexWasCreated)
        If mutexWasCreated Then
            mmf = MemoryMappedFile.CreateOrOpen("createinstances", 10485760)
        Else
            mmf = MemoryMappedFile.OpenExisting("createinstances")
        End If
        ' Process ids are unique among running processes, which is what lets UpdateCurrentInstance
        ' and RemoveCurrentInstance find this process's node. The Integer is converted implicitly
        ' to text.
        gInstanceId = Process.GetCurrentProcess.Id


    End Sub

    ''' <summary>
    ''' Fills CurrentUser's email and password and sets Result_Success; DoSignInAndLicenceCheck
    ''' stops if that value stays false. Stored credentials are tried first. Only when they are
    ''' missing or rejected does the sign-in form appear, and the form is given the shared
    ''' credential check and objLicenceInfo to fill.
    ''' </summary>
    Private Sub DoSignIn(ByRef objLicenceInfo As LicenceInfo, Optional ByVal Email As String = "")
        Try
            '1. Check for credentials
            objLicenceInfo.CurrentUser = New SeatInfo

            'Check for currently logged in or silent login
            If Not Me.TrySilentLogIn(objLicenceInfo) Then
                'No silent login - put up login form (if appropriate)
                Using frmQUAVOVEXAccSignInForm = New frmQUAVOVEXAccSignIn(AddressOf LicensingManager.CheckQUAVOVEXAccountCredentials, objLicenceInfo)
                    ' Owning the dialog keeps it above the main form while ShowDialog blocks.
                    frmQUAVOVEXAccSignInForm.Owner = m_objOwningForm

                    'set the email address field here if we specified it.
                    If Not Email = "" Then
                        ' Only a non-empty Email argument is copied into the form; the default
                        ' empty string leaves the field as the form sets it.
                        frmQUAVOVEXAccSignInForm.Email = Email
                    End If

                    'block execution until frmQUAVOVEXAccSignInForm returns
                    frmQUAVOVEXAccSignInForm.ShowDialog()
                End Using
            Else
                ' silent login - NO FORM
            End If
        Catch ex As MessageSecurityException
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)

            ' this exception type does NOT pass the original message through
            MessageBox.Show("Can't login because your system date and time does not match the server. Correct your date and time and try again.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when this call opened the proxy; a proxy that is already open gives False.
    ''' Failures abort the proxy instead of rethrowing. Callers here ignore the result, so they
    ''' learn of a failure only when their next call on the aborted proxy throws.
    ''' </summary>
    Public Shared Function OpenConnection(ByRef proxy As PivotalLicensingWebServiceClient) As Boolean
        Dim boolResult As Boolean = False

        Try
            If proxy.State <> ServiceModel.CommunicationState.Opened Then
                proxy.Open()
                boolResult = True
            End If
        Catch eCE As CommunicationException
            proxy.Abort()
        Catch eTE As TimeoutException
            proxy.Abort()
        Catch ex As Exception
            proxy.Abort()
        End Try

        ' A Faulted channel cannot be used or closed normally, so it is aborted whether or not the
        ' open above threw.
        If proxy.State = ServiceModel.CommunicationState.Faulted Then
            proxy.Abort()
        End If

        Return boolResult

    End Function

    ''' <summary>
    ''' Accepts Nothing and returns at once. Close is tried first, and any exception from it is
    ''' swallowed after Abort. The state checks below then deal with whatever state the proxy was
    ''' left in.
    ''' </summary>
    Public Shared Sub CloseConnection(ByRef proxy As PivotalLicensingWebServiceClient)
        If proxy Is Nothing Then Exit Sub
        Try
            If proxy.State <> ServiceModel.CommunicationState.Closed Then
                proxy.Close()
            End If
        Catch eCE As CommunicationException
            ' Perform cleanup.
            proxy.Abort()
        Catch eTE As TimeoutException
            ' Perform cleanup.
            proxy.Abort()
        Catch ex As Exception
            ' Perform cleanup.
            proxy.Abort()
        End Try

        ' Abort leaves the proxy Closed, so the final check below acts only on a proxy still in
        ' another state.
        If proxy.State = ServiceModel.CommunicationState.Faulted Then
            proxy.Abort()
            Exit Sub
        End If

        If proxy.State <> ServiceModel.CommunicationState.Closed Then
            proxy.Close()
        End If

    End Sub


    ''' <summary>
    ''' Shows the licence-code form in a loop until a code is accepted or the user gives up. Each
    ''' code is looked up with ReturnAllLicenceInfo. Result number 1028 makes the code submit the
    ''' current account through AddNewUser, and any other failure shows the form again, marked as
    ''' refused. objService is passed by value and replaced on each pass, so the caller's client is
    ''' never used.
    ''' </summary>
    Private Sub PromptForLicenceCode(ByVal objService As PivotalLicensingWebServiceClient, ByRef objLicenceInfo As LicenceInfo)
        'LicenceInfo member variables set as applicable
        'If disagree with licence, show appropriate UI to user, set flag accordingly

        Dim frmLicenceInputForm As New frmLicenceInput(objLicenceInfo)
        frmLicenceInputForm.Owner = m_objOwningForm
        Dim boolSuccess As Boolean = False
        ' Counts failed AddNewUser attempts against intLoginTrial. With intLoginTrial at 3,
        ' failures one to three go to the per-number dialogs. The fourth raises the count to 4,
        ' which exceeds 3, so the limit dialog shows instead.
        Dim intNumberOfAllowedFailures As Integer = 0
        Dim intLoginTrial As Integer = 3
        ' Handed to ShowDialog so the form can show that the previous code was refused. This loop
        ' only sets it to True and never clears it.
        Dim boolCodeRefused As Boolean = False

        Try
            Do
                ' The form holds objLicenceInfo, and a false Result_Success after it closes is
                ' taken as a cancel. On the refused path Result_Success is set False before
                ' looping, so the form must set it back to True for another attempt to go ahead.
                frmLicenceInputForm.ShowDialog(boolCodeRefused)

                If Not objLicenceInfo.Result_Success Then
                    Exit Sub
                End If

                Dim strLicenceID As String = frmLicenceInputForm.LicenceCode

                ' This code below is so that if the licence has been entered, but the 
                ' person entering it hasn't been granted access, the code won't ask
                ' them for the licence code again.

                objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
                SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
                OpenConnection(objService)

                ' The lookup uses the entered code together with the signed-in email, so the
                ' answer describes this account's standing on that licence.
                Dim objUserLicence As QUAVOVEXSpecLicensingWebService.LicenceInfo = objService.ReturnAllLicenceInfo(strLicenceID, objLicenceInfo.CurrentUser.EmailAddress)

                'wrapper for updating licence ID
                objLicenceInfo.LicenceID = strLicenceID
                ' LicenceID and DataSourceID are stored before the result is checked, so they hold
                ' the latest entered code even when it is refused.
                objLicenceInfo.DataSourceID = objUserLicence.CustomerDataStoreId

                CloseConnection(objService)

                'If user is not granted access in the system, try to sign him in

                ' check for existing account to add to the licence with the supplied licence ID
                If Not objUserLicence.Result.Success And objUserLicence.Result.Number = 1028 Then


                    ' if there is an account for this user - this will obviously throw an exception
                    ' on submission.

                    Dim userAccount As New QUAVOVEXSpecLicensingWebService.UserAccountInfo
                    With objLicenceInfo.CurrentUser
                        userAccount.EmailAddress = .EmailAddress
                        userAccount.Password = .Pass
                        userAccount.Permissions = DEFAULT_PERMISSIONS ' we don't know the current libraries anyway
                    End With


                    objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
                    SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
                    OpenConnection(objService)
                    Dim objLicenceInfoX As QUAVOVEXSpecLicensingWebService.LicenceInfo = objService.AddNewUser(strLicenceID, userAccount, False)
                    CloseConnection(objService)

                    ' After a failed AddNewUser, only number 1001 keeps the loop going, with
                    ' Result_Number set to CancelLogin while the form is shown again. 1009, 1010,
                    ' 1021, 1032 and every other number end the prompt with Result_Success false.
                    If Not objLicenceInfoX.Result.Success Then
                        objLicenceInfo.Result_Success = False
                        intNumberOfAllowedFailures += 1
                        ' The limit check runs before the per-number dialogs, so the attempt that
                        ' crosses the limit never shows the not-found dialog.
                        If intNumberOfAllowedFailures > intLoginTrial Then

                            Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                                       "Licence entry attempts exceeded", "Please contact an administrator to be added to the licence.", _
                                        "Close", Nothing, Nothing)
                                frmError.Owner = m_objOwningForm
                                frmError.SetLink2Visibility(True)
                                frmError.Link2Text = "Contact QUAVOVEX"
                                frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString

                                frmError.ShowDialog()
                                ' CancelLogin, together with Result_Success already false, tells
                                ' the caller to stop signing in.
                                objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                objLicenceInfo.Result_Message = "Cancel selected"
                                Exit Sub
                            End Using

                        End If
                        Select Case objLicenceInfoX.Result.Number
                            Case 1001 'could not find licence matching submitted licence id
                                Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                                       "This licence key could not be found", "Please try entering your licence key again.", _
                                        "Try again", Nothing, Nothing)
                                    frmError.Owner = m_objOwningForm
                                    frmError.SetLink2Visibility(True)
                                    frmError.Link2Text = "Contact QUAVOVEX"
                                    frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString
                                    frmError.ShowDialog()
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                End Using
                            Case 1009, 1010, 1021
                                Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                                       "This licence is in administrator mode", "Please contact an administrator to be added to the licence.", _
                                       "Close", Nothing, Nothing)
                                    frmError.Owner = m_objOwningForm
                                    frmError.SetLink2Visibility(True)
                                    frmError.Link2Text = "Contact QUAVOVEX"
                                    frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString
                                    frmError.ShowDialog()
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                    Exit Sub
                                End Using

                            Case 1032

                                ' this session is associated with another licence
                                Using frmLicenceError As New frmLicenceErrorDialog(Application.ProductName, _
                                                         "This user is already associated with a licence.", _
                                                         "Please remove the user before adding to this licence.", _
                                                        "Close", "Open Read Only", Nothing)
                                    frmLicenceError.Owner = m_objOwningForm
                                    frmLicenceError.SetLink2Visibility(True)
                                    frmLicenceError.Link2Text = "Contact QUAVOVEX"
                                    frmLicenceError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString

                                    frmLicenceError.ShowDialog()
                                    ' Button2 is "Open Read Only" and gives ReadOnlyMode. Button1
                                    ' or any other way of closing the dialog is a cancel.
                                    Select Case frmLicenceError.ButtonClicked
                                        Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                            objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                            objLicenceInfo.Result_Message = "Cancel selected"
                                        Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                            objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                                            objLicenceInfo.Result_Message = "Read only selected"
                                        Case Else
                                            objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                            objLicenceInfo.Result_Message = "Cancel selected"
                                    End Select
                                    Exit Sub
                                End Using
                            Case Else
                                Exit Sub
                        End Select
                    Else
                        ' boolSuccess is set for completeness; the Exit Do further down is what
                        ' leaves the loop on this path.
                        boolSuccess = True

                        ' get MAC ID
                        Dim strMachine As String = String.Empty

                        If String.IsNullOrEmpty(strMachine) Then
                            ' Seat calls need a machine id. Without one the prompt ends with
                            ' NoMacAddress, and nothing below runs.
                            strMachine = ReturnMachineUniqueID()

                            If String.IsNullOrEmpty(strMachine) Then
                                objLicenceInfo.Result_Success = False
                                objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.NoMacAddress
                                objLicenceInfo.Result_Message = "Couldn't obtain a MAC address for this computer"
                                Exit Sub
                            End If
                            objLicenceInfo.MachineID = strMachine
                        End If


                        ' adding a new user account to the licence requires you to return with an object member
                        ' variables set same way as with existing users
                        With objLicenceInfo
                            .CompanyName = objLicenceInfoX.CompanyName
                            ' .Value throws when the service sent no end date. The exception
                            ' reaches the outer catch, where it is logged and rethrown.
                            .ExpiryDate = objLicenceInfoX.EndDate.Value
                            .CurrentUser.UserAccountID = objLicenceInfoX.CurrentUser.UserAccountIDText
                            .CurrentUser.DID = objLicenceInfoX.CurrentUser.DID
                            .CurrentUser.FirstName = objLicenceInfoX.CurrentUser.FirstName
                            .CurrentUser.SecondName = objLicenceInfoX.CurrentUser.SecondName
                            ' Missing permissions fall back to DEFAULT_PERMISSIONS on this path.
                            .CurrentUser.Permissions = If(objLicenceInfoX.CurrentUser.Permissions.HasValue, objLicenceInfoX.CurrentUser.Permissions.Value, DEFAULT_PERMISSIONS)
                        End With

                        ' Can show expiry dialogs and can turn the result into CancelLogin even
                        ' though the account was just added.
                        CheckSubscriptionDates(objLicenceInfoX, objLicenceInfo)

                        Exit Do
                    End If

                ElseIf objUserLicence.Result.Success Then
                    ' The account already belongs to the entered licence, so only the subscription
                    ' dates are checked before the loop condition ends the prompt.
                    boolSuccess = True

                    CheckSubscriptionDates(objUserLicence, objLicenceInfo)

                Else
                    ' The service refused the licence code: ask for it again, showing the error.
                    objLicenceInfo.Result_Success = False
                    ' Read by ShowDialog on the next pass, so the form can tell the user the code
                    ' was not accepted.
                    boolCodeRefused = True
                End If

            Loop While Not boolSuccess


        Catch ex As Exception

            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            ' Throw with no operand keeps the original stack trace for the caller after the entry
            ' is logged.
            Throw

        End Try


    End Sub

    ''' <summary>
    ''' Needs m_objCurrentLicence, so it works only after a successful DoSignInAndLicenceCheck. True
    ''' is passed as the second GetLibraryInfo argument, as in TakeSeats. The client is closed in
    ''' Finally whether the call returns or throws.
    ''' </summary>
    Public Function GetLibrariesForCurrentLicence() As NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfoCollection
        Dim objReturnValue As QUAVOVEXSpecLicensingWebService.LibraryInfoCollection = Nothing
        Dim objService As New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)

        Try


            Me.SetServiceClientCredentials(objService, m_objCurrentLicence.CurrentUser)
            OpenConnection(objService)
            objReturnValue = objService.GetLibraryInfo(m_objCurrentLicence.LicenceID, True)
        Catch ex As Exception
            Throw ex
        Finally
            CloseConnection(objService)
        End Try


        Return objReturnValue
    End Function

    ''' <summary>
    ''' Same lookup as GetLibrariesForCurrentLicence, but for any licence, using credentials from
    ''' that licence's CurrentUser. Finally closes the client even after the Return inside Try.
    ''' </summary>
    Public Shared Function GetLibrariesForLicence(objLicence As LicenceInfo) As QUAVOVEXSpecLicensingWebService.LibraryInfoCollection
        Dim objService As New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)

        Try
            SetServiceClientCredentials(objService, objLicence.CurrentUser)
            OpenConnection(objService)
            Return objService.GetLibraryInfo(objLicence.LicenceID, True)
        Catch ex As Exception
            Throw ex
        Finally
            CloseConnection(objService)

        End Try
    End Function


    ''' <summary>
    ''' Reports its outcome through objLicenceInfo's Result fields, TechnicalContent and
    ''' boolHasCancelled. If no seat is free anywhere and none is held, the no-seats dialog appears.
    ''' Exactly one subscribed library is taken without asking. Otherwise the selection form decides
    ''' what to keep, release and take. The loop repeats only when the no-seats dialog returns
    ''' Retry; every other path leaves the method.
    ''' </summary>
    Private Sub TakeSeats(ByVal objService As PivotalLicensingWebServiceClient, ByRef objLicenceInfo As LicenceInfo, _
                          ByVal colCurrentSeats As List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo), ByRef boolHasCancelled As Boolean)

        'this can't be specified because we may not get back one with technical content sent to us - can choose more than one library in theory
        Dim CurrentLibraryType As NorleZo.QUAVOVEXSpecLicensingWebService.LibraryType

        Try
            Do
                objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
                SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
                OpenConnection(objService)

                Dim objLibraries As NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfoCollection = objService.GetLibraryInfo(objLicenceInfo.LicenceID, True)
                ' Available content is recorded before the result is checked, so it reflects this
                ' lookup even when the method exits just below.
                objLicenceInfo.SetAvailableContent(objLibraries) ' this is pre-emptive business logic - don't let me roll out any stuff that doesnt have any seats

                CloseConnection(objService)

                ' any SW that this licence wasn't correctly set up for
                If Not objLibraries.Result.Success OrElse objLibraries.Libraries.Length < 0 Then
                    Exit Sub
                End If


                'get number of licences for current

                Dim intLibrariesCount As Integer = 0 ' how many libraries given at the moment
                ' Becomes True when any library, subscribed or not, has NumSeatsTotal above
                ' NumSeatsTaken. For example, 5 total with 5 taken gives 0 and does not count,
                ' while 5 total with 4 taken does.
                Dim intSeatsLeft As Boolean = False
                For Each objLibrary In objLibraries.Libraries
                    ' on DB permissions - if the DB doesn't say that this lib is in the licence, then silently ignore it - ignored even from license count
                    If objLibrary.HasLibrary Then
                        intLibrariesCount = intLibrariesCount + 1
                    End If
                    If objLibrary.NumSeatsTotal - objLibrary.NumSeatsTaken > 0 Then intSeatsLeft = True
                Next

                ' no seats left in any library and none currently held - tell the user
                If Not intSeatsLeft AndAlso colCurrentSeats.Count = 0 Then
                    Dim sbLibraryDetails As New System.Text.StringBuilder
                    ' Array.Sort reorders objLibraries.Libraries in place using the selection
                    ' form's comparer, before the text lines are built from it.
                    Array.Sort(objLibraries.Libraries, New frmSelectLibraries.LibraryInfoComparer())

                    For Each objLibrary In objLibraries.Libraries
                        If objLibrary.HasLibrary Then
                            ' Only four library names produce a line, so a subscribed library with
                            ' any other name is left out of the text.
                            Select Case objLibrary.Name
                                Case LibraryType.CreateArchitectureFull
                                    sbLibraryDetails.AppendLine(String.Format("Architecture: {0} seat{1}, {2} in use", objLibrary.NumSeatsTotal, _
                                        If(objLibrary.NumSeatsTotal = 1, "", "s"), If(objLibrary.NumSeatsTotal = 1, "", "all")))
                                Case LibraryType.CreateLandscape
                                    sbLibraryDetails.AppendLine(String.Format("Landscape: {0} seat{1}, {2} in use", objLibrary.NumSeatsTotal, _
                                        If(objLibrary.NumSeatsTotal = 1, "", "s"), If(objLibrary.NumSeatsTotal = 1, "", "all")))
                                Case LibraryType.CreateServices
                                    sbLibraryDetails.AppendLine(String.Format("Services: {0} seat{1}, {2} in use", objLibrary.NumSeatsTotal, _
                                        If(objLibrary.NumSeatsTotal = 1, "", "s"), If(objLibrary.NumSeatsTotal = 1, "", "all")))
                                Case LibraryType.CreateStructure
                                    sbLibraryDetails.AppendLine(String.Format("Structure: {0} seat{1}, {2} in use", objLibrary.NumSeatsTotal, _
                                        If(objLibrary.NumSeatsTotal = 1, "", "s"), If(objLibrary.NumSeatsTotal = 1, "", "all")))
                            End Select
                        Else
                            Select Case objLibrary.Name
                                Case LibraryType.CreateArchitectureFull
                                    sbLibraryDetails.AppendLine("Architecture: Not subscribed to this library.")
                                Case LibraryType.CreateLandscape
                                    sbLibraryDetails.AppendLine("Landscape: Not subscribed to this library.")
                                Case LibraryType.CreateServices
                                    sbLibraryDetails.AppendLine("Services: Not subscribed to this library.")
                                Case LibraryType.CreateStructure
                                    sbLibraryDetails.AppendLine("Structure: Not subscribed to this library.")
                            End Select
                        End If
                    Next

                    Dim frmNoSeats As New frmNoSeatsWarning
                    frmNoSeats.SetLibraryDetails(sbLibraryDetails.ToString)
                    ' The handler is removed right after the modal dialog closes, so the form's
                    ' event no longer points back at this manager.
                    AddHandler frmNoSeats.GoToLicenceManager, AddressOf frmSelectLibraries_LaunchAdminSite
                    Dim dlgNoSeatsResult As System.Windows.Forms.DialogResult = frmNoSeats.ShowDialog()
                    RemoveHandler frmNoSeats.GoToLicenceManager, AddressOf frmSelectLibraries_LaunchAdminSite

                    ' OK and any unlisted result give read-only with no content. Abort closes the
                    ' software. Retry repeats the whole lookup, so seats freed in the meantime are
                    ' seen.
                    Select Case dlgNoSeatsResult
                        Case System.Windows.Forms.DialogResult.OK
                            objLicenceInfo.Result_Success = False
                            objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                            objLicenceInfo.Result_Message = "Unable to check out libraries"
                            objLicenceInfo.TechnicalContent = 0
                        Case System.Windows.Forms.DialogResult.Abort
                            objLicenceInfo.Result_Success = False
                            objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                            objLicenceInfo.Result_Message = "Close software"
                            objLicenceInfo.TechnicalContent = 0
                        Case System.Windows.Forms.DialogResult.Retry
                            ' Continue Do returns to a fresh GetLibraryInfo call on a new client.
                            Continue Do
                        Case Else
                            objLicenceInfo.Result_Success = False
                            objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                            objLicenceInfo.Result_Message = "Unable to check out libraries"
                            objLicenceInfo.TechnicalContent = 0
                    End Select
                    Exit Sub
                End If

                ' auto-check out the first (and probably only) library their licence is subscribed to
                If intLibrariesCount = 1 Then

                    Dim objLibraryResult As QUAVOVEXSpecLicensingWebService.ResultObj

                    ' Finds that single subscribed library to pass to TakeASeat2.
                    For Each objLibrary In objLibraries.Libraries
                        If objLibrary.HasLibrary Then
                            CurrentLibraryType = objLibrary.Name
                            Exit For
                        End If

                    Next

                    ' code here depends upon coming back with all the libraries linked to a user account, not just ones that already have a seat
                    objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
                    SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
                    OpenConnection(objService)
                    objLibraryResult = objService.TakeASeat2(objLicenceInfo.LicenceID, objLicenceInfo.CurrentUser.EmailAddress, _
                                                    objLicenceInfo.MachineID, Environment.MachineName, CurrentLibraryType, Application.ProductVersion)

                    If objLibraryResult.Success Then
                        ' The service code is converted to the local bit value, which is what
                        ' TechnicalContent, Ping and the instance list all use.
                        objLicenceInfo.TechnicalContent = ServiceLevelUtil.ConvertWSLibraryCodeToLocal(CurrentLibraryType)

                        ' Polls right after taking the seat; the result of this poll is not
                        ' examined here.
                        objService.PollLicense(objLicenceInfo.LicenceID, CurrentLibraryType, objLicenceInfo.CurrentUser.EmailAddress, objLicenceInfo.MachineID)
                        CloseConnection(objService)

                        ' Read, update and write back: this process's node is replaced or added,
                        ' and the whole list is stored again.
                        Dim objXDoc As XDocument = GetInstancesSharedMMF()
                        UpdateCurrentInstance(objXDoc, objLicenceInfo)
                        WriteSharedInstanceMMF(objXDoc)

                    Else
                        ' can't take a seat for just one library
                        ' show a message and set to readonly

                        CloseConnection(objService)

                        ' Only four library types have a description, so any other type leaves the
                        ' name in the message empty.
                        Dim strLibraryDescription As String = String.Empty
                        Select Case CurrentLibraryType
                            Case LibraryType.CreateArchitectureFull
                                strLibraryDescription = "Architecture"
                            Case LibraryType.CreateLandscape
                                strLibraryDescription = "Landscape"
                            Case LibraryType.CreateServices
                                strLibraryDescription = "Services"
                            Case LibraryType.CreateStructure
                                strLibraryDescription = "Structure"
                        End Select

                        ' {0} is filled with strLibraryDescription by the String.Format call
                        ' below, while the service's Details text is joined in directly.
                        Dim strMsg As String = "A seat could not be checked out for the {0} library." & vbCrLf & objLibraryResult.Details & _
                            "." & vbCrLf & "You can make seats available using the licence administration website."

                        Using frmError = New frmLicenceErrorDialog(Application.ProductName, "Unable to take a seat", _
                                                                   String.Format(strMsg, strLibraryDescription), _
                                                                   "Open read only", "Go to admin site", Nothing)
                            frmError.Owner = m_objOwningForm
                            frmError.ShowDialog()

                            ' Button2 is "Go to admin site", which is forwarded as LaunchAdminSite
                            ' after the dialog closes.
                            If frmError.ButtonClicked = frmLicenceErrorDialog.ReturnButtonClicked.Button2 Then
                                RaiseEvent LaunchAdminSite()
                            End If
                        End Using

                        ' Whichever button was pressed, a failed single-library checkout continues
                        ' read-only with no content.
                        objLicenceInfo.Result_Success = False
                        objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                        objLicenceInfo.Result_Message = "Unable to check out libraries"
                        objLicenceInfo.TechnicalContent = 0
                    End If
                    Exit Sub

                End If
                Dim frmSelectLibrary As New frmSelectLibraries(objLicenceInfo)
                AddHandler frmSelectLibrary.LaunchAdminSite, AddressOf frmSelectLibraries_LaunchAdminSite
                AddHandler frmSelectLibrary.RefreshLibraries, AddressOf frmSelectLibraries_refreshSeats
                frmSelectLibrary.SetLibrarySeats(New Generic.List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo)(objLibraries.Libraries), colCurrentSeats)

                Dim dlgResult As System.Windows.Forms.DialogResult = frmSelectLibrary.ShowDialog(m_objOwningForm)
                RemoveHandler frmSelectLibrary.RefreshLibraries, AddressOf frmSelectLibraries_refreshSeats
                RemoveHandler frmSelectLibrary.LaunchAdminSite, AddressOf frmSelectLibraries_LaunchAdminSite
                ' Cancel, any other result, or OK with nothing chosen counts as cancelling.
                ' Result_Number becomes ReadOnlyMode only when no seats were held. When seats are
                ' held, it is left alone, so the caller keeps running with them.
                If dlgResult <> Windows.Forms.DialogResult.OK OrElse frmSelectLibrary.SelectedLibraries.Count <= 0 Then
                    objLicenceInfo.Result_Success = False

                    boolHasCancelled = True

                    ' cancelling with existing libraries is not permitted
                    If colCurrentSeats.Count <= 0 Then
                        objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                        objLicenceInfo.Result_Message = "No libraries selected"
                    End If

                    Exit Sub
                Else
                    ' arrange selection based on who currently has
                    ' give up those not needed
                    ' take new seats
                    ' get new tc and polllicence with it

                    Dim lstSelectedLibraries As List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo) = frmSelectLibrary.SelectedLibraries
                    ' Libraries already held are removed from this list below, so only newly
                    ' chosen ones reach TakeASeat2. Held libraries that were not chosen go to
                    ' lstLibrariesToRelease. For example, with Landscape and Structure held and
                    ' Structure and Services chosen, Landscape is released, Services is taken and
                    ' Structure is left alone.
                    Dim lstLibrariiesToKeepAndDownload As List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo) = frmSelectLibrary.SelectedLibraries
                    Dim lstLibrariesToRelease As New List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo)
                    Dim strHeader As String = String.Empty
                    Dim strBody As String = String.Empty

                    Dim lstCheckInLibraries As List(Of String) = New List(Of String) ' used to store any return messages if there were problems here
                    Dim lstCheckOutLibraries As List(Of String) = New List(Of String) ' used to store any return messages if there were problems here

                    ' release any seats where taken but no longer needed
                    If colCurrentSeats.Count >= 1 Then
                        For Each objSeat In colCurrentSeats
                            ' Seats are matched by Name only, so library objects from the form and
                            ' from the held list compare equal when they name the same library.
                            If lstSelectedLibraries.FindAll(Function(x) x.Name = objSeat.Name).Count >= 1 Then
                                lstLibrariiesToKeepAndDownload.Remove(lstLibrariiesToKeepAndDownload.Find(Function(x) x.Name = objSeat.Name))
                            Else
                                lstLibrariesToRelease.Add(objSeat)
                            End If

                        Next
                    End If


                    If lstLibrariesToRelease.Count > 0 Then

                        Dim lstLibrariesToGiveUp As List(Of LibraryType) = New List(Of LibraryType)

                        For Each objReleasedLib In lstLibrariesToRelease
                            ' check all other instances and see if any of those have the library checked in for this user / licence
                            If Not AreOtherInstancesWithLibrary(objReleasedLib.Name) Then
                                lstLibrariesToGiveUp.Add(CType(objReleasedLib.Name, LibraryType))
                            End If
                        Next

                        ' if there are currently no other instances using this library then give it up - otherwise do nothing
                        If lstLibrariesToGiveUp.Count > 0 Then

                            objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
                            SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
                            OpenConnection(objService)

                            Dim objResult As ResultObj = objService.GiveUpSeats(objLicenceInfo.LicenceID, objLicenceInfo.CurrentUser.EmailAddress _
                                   , objLicenceInfo.MachineID, lstLibrariesToGiveUp.ToArray)

                            ' A failed release does not stop the checkout. Its Details text joins
                            ' the problem report shown below.
                            If Not objResult.Success = True Then

                                lstCheckInLibraries.Add(objResult.Details)
                            End If

                            CloseConnection(objService)
                        End If
                    End If

                    If lstLibrariiesToKeepAndDownload.Count > 0 Then
                        objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
                        SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
                        OpenConnection(objService)

                        ' One client serves every TakeASeat2 call, and each seat that is taken is
                        ' polled straight away.
                        For Each objNewLine In lstLibrariiesToKeepAndDownload
                            Dim objResult As ResultObj = objService.TakeASeat2(objLicenceInfo.LicenceID, objLicenceInfo.CurrentUser.EmailAddress, objLicenceInfo.MachineID, _
                                Environment.MachineName, objNewLine.Name, Application.ProductVersion) 'App version passed to service

                            If Not objResult.Success = True Then

                                ' A library that could not be taken is dropped from
                                ' lstSelectedLibraries, so the empty-selection check below counts
                                ' only libraries actually obtained.
                                lstCheckOutLibraries.Add(CStr(objNewLine.Name))
                                lstSelectedLibraries.Remove(objNewLine)
                            Else
                                objService.PollLicense(objLicenceInfo.LicenceID, objNewLine.Name, objLicenceInfo.CurrentUser.EmailAddress, objLicenceInfo.MachineID)
                            End If

                        Next

                        CloseConnection(objService)

                    End If

                    'NOT CHECKED OUT SUCCESSFULLY
                    If lstCheckInLibraries.Count > 0 OrElse lstCheckOutLibraries.Count > 0 Then
                        strHeader = "There were problems with that selection of seats"

                        If lstCheckOutLibraries.Count > 0 Then
                            strBody = "A seat could not be checked out from the following libraries: " & vbNewLine
                            For Each strInstance As String In lstCheckOutLibraries
                                ' Each problem becomes a " + name" line of its own.
                                strBody = strBody & " + " & strInstance & vbNewLine
                            Next
                            strBody = strBody & vbNewLine & vbNewLine
                        End If

                        If lstCheckInLibraries.Count > 0 Then
                            strBody = strBody & "A seat could not be checked in from the following libraries: " & vbNewLine
                            For Each strInstance As String In lstCheckInLibraries
                                strBody = strBody & " + " & strInstance & vbNewLine
                            Next
                        End If

                        Dim strButton As String = String.Empty

                        ' Read-only only when every chosen library failed; a partial failure still
                        ' opens normally.
                        If lstSelectedLibraries.Count <= 0 Then
                            strButton = "Open read only"

                            objLicenceInfo.Result_Success = False
                            objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                            objLicenceInfo.Result_Message = "Unable to check out libraries"
                            objLicenceInfo.TechnicalContent = 0
                        Else
                            strButton = "Open"
                        End If


                        Using frmError = New frmLicenceErrorDialog(Application.ProductName, strHeader, strBody, _
                                             strButton, "Go to admin site", Nothing)

                            frmError.Owner = m_objOwningForm
                            frmError.ShowDialog()

                            If frmError.ButtonClicked = frmLicenceErrorDialog.ReturnButtonClicked.Button2 Then
                                RaiseEvent LaunchAdminSite()
                            End If
                        End Using

                    Else

                        ' ALL libraries checked out successfully
                        objLicenceInfo.TechnicalContent = ServiceLevelUtil.ReturnTechnicalContentValueForLibraries(lstSelectedLibraries)
                    End If

                    ' write current instance into MMF
                    Dim objXDoc As XDocument = GetInstancesSharedMMF()
                    UpdateCurrentInstance(objXDoc, objLicenceInfo)
                    WriteSharedInstanceMMF(objXDoc)

                    ' This Exit Sub also ends the enclosing Do loop.
                    Exit Sub
                End If

            Loop

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Makes any new single number check ins / check outs to the current instance of the SW
    ''' </summary>
    ''' <param name="colCurrentSeats">A list of seats that the user currently objects - MUST BE SINGLE LIBRARY OBJECTS - duplication of libraries is reported in the selection library</param>
    ''' <param name="objLicenceInfo">A LicenceInfo object to use as a reference for the machine ID etc.</param>
    ''' <returns>A Boolean that indicates success / failure:  TRUE if cancelled or FALSE if not.</returns>
    ''' <remarks>A ChangeLibraries command does not bump you back a level if you cancel out.  You should not assume that seats haven't changed even on cancel.</remarks>
    Public Function ChangeLibraries(ByVal colCurrentSeats As List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo), ByRef objLicenceInfo As LicenceInfo) As Boolean
        ' Runs TakeSeats with the seats already held, so the selection form starts from them. Any
        ' exception counts as a cancel and is swallowed. TakeSeats receives objService by value,
        ' so objService here stays Nothing and the close in Finally returns at once.
        Dim boolHasCancelled As Boolean = False

        Dim objService As PivotalLicensingWebServiceClient = Nothing

        Try
            ' The held list also decides whether a cancel keeps the current result: with seats
            ' held, Result_Number is not switched to read-only.
            TakeSeats(objService, objLicenceInfo, colCurrentSeats, boolHasCancelled)

        Catch ex As Exception
            boolHasCancelled = True

        Finally
            CloseConnection(objService)

        End Try

        Return boolHasCancelled

    End Function

    ''' <summary>
    ''' Forwards the request from the selection or no-seats form as this class's own LaunchAdminSite
    ''' event.
    ''' </summary>
    Private Sub frmSelectLibraries_LaunchAdminSite()
        RaiseEvent LaunchAdminSite()
    End Sub

    ''' <summary>
    ''' Handles the selection form's RefreshLibraries event. It reloads every library of the
    ''' licence, works out which ones this user holds on this machine, and sends both lists back to
    ''' the form. Errors are logged and not rethrown, and the SetLibrarySeats call after the Try
    ''' runs in every case.
    ''' </summary>
    Private Sub frmSelectLibraries_refreshSeats(ByRef callingForm As frmSelectLibraries, ByVal objLicenceInfo As LicenceInfo)
        Dim objService As PivotalLicensingWebServiceClient = Nothing

        Dim lstLibrariesInUse As New List(Of NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfo)

        Dim CollectionOfExistingLibraries As NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfoCollection = Nothing
        Dim objLibraryInfo As NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfo
        Dim strCurrentUserId As String = String.Empty

        Try
            objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
            SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
            ' The library lookup that follows passes False as the second argument, unlike the True
            ' used by the other lookups in this class.
            OpenConnection(objService)

            'Get all library info for current licence ID
            CollectionOfExistingLibraries = objService.GetLibraryInfo(objLicenceInfo.LicenceID, False)
            ' for when this method is used by 2013 logic
            If Not String.IsNullOrEmpty(objLicenceInfo.CurrentUser.UserAccountID) Then
                ' Accounts filled in by the newer sign-in path carry UserAccountID; otherwise the
                ' id is found among the accounts linked to the licence by lower-cased email.
                ' Array.Find returns Nothing when no account matches, and reading
                ' UserAccountIDText then throws, which the catch below logs.
                strCurrentUserId = objLicenceInfo.CurrentUser.UserAccountID
            Else
                ' old logic for old licence codes
                strCurrentUserId = Array.Find(objService.GetUserAccountsLinkedToLicence(objLicenceInfo.LicenceID), _
                    Function(x) x.EmailAddress = objLicenceInfo.CurrentUser.EmailAddress.ToLower).UserAccountIDText
            End If

            'Get all libraries in use by user in current machine
            For Each objLibrary In CollectionOfExistingLibraries.Libraries

                If Not objLibrary.HasLibrary Then Continue For

                ' A library whose seat list is Nothing or empty adds nothing to the held list.
                If Not objLibrary.SeatsInUse Is Nothing AndAlso objLibrary.SeatsInUse.Length >= 1 Then
                    For Each objSeat In objLibrary.SeatsInUse
                        ' A seat counts only when both the account id and the machine id match,
                        ' compared in lower case. The same user on another machine is not listed.
                        If objSeat.UserAccountID.ToLower.Equals(strCurrentUserId) AndAlso _
                                    objSeat.Machine.ToLower.Equals(objLicenceInfo.MachineID.ToLower) Then

                            ' Only Name is filled, which is the field TakeSeats matches held seats
                            ' on.
                            objLibraryInfo = New QUAVOVEXSpecLicensingWebService.LibraryInfo
                            objLibraryInfo.Name = objLibrary.Name
                            lstLibrariesInUse.Add(objLibraryInfo)
                        End If
                    Next
                End If

            Next

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)

        Finally
            If Not objService Is Nothing Then CloseConnection(objService)

        End Try


        'Update calling form with all available libraries and libraries in use
        callingForm.SetLibrarySeats(New Generic.List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo) _
                                     (CollectionOfExistingLibraries.Libraries), lstLibrariesInUse)

    End Sub


    ''' <summary>
    ''' Using the email address of the provided Currentuser, gets the licence associated with the user,
    ''' and checks out a seat for him if the licence arguments are valid
    ''' Returns a licence ID, the records user account info, for a given host ID and host name
    ''' </summary>
    ''' <param name="objLicenceInfo">The CurrentUser store inside this variable will be used to provide the licence information</param>
    ''' <remarks>This Sub does NOT validate the provided email address on the current user - this step has to be done before calling the Sub</remarks>
    Public Sub GetLicenceForUserAccount(ByVal objService As PivotalLicensingWebServiceClient, ByRef objLicenceInfo As LicenceInfo)

        'LicenceInfo Result_Success set to false and Result.Number set to appropriate number if not found
        'If not found, disable UI
        'Get licence ID for user account Email address
        '   licence ID is not found in this case

        Dim objUserLicences As QUAVOVEXSpecLicensingWebService.LicenceInfoCollection = Nothing
        ' Authenticates by email, keeps the one licence that has at least one subscribed library,
        ' and copies it into objLicenceInfo. Then it gets the machine id and runs
        ' CheckSubscriptionDates and CheckDisplayID. Zero usable licences, several usable
        ' licences, and most failure numbers end in a dialog that sets Result_Number. The
        ' objService argument is ignored, and fresh clients are created instead.
        Dim objUserLicence As QUAVOVEXSpecLicensingWebService.LicenceInfo
        Dim strMachineID As String

        Try

            ' check if this user account is on the server - we don't need a licence code for this
            objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
            SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
            OpenConnection(objService)

            ' list of licences
            objUserLicences = objService.Authenticate(objLicenceInfo.CurrentUser.EmailAddress)

            CloseConnection(objService)
            ' Every branch of this Select reaches the Exit Sub after it, including a code accepted
            ' through PromptForLicenceCode. That path returns with whatever PromptForLicenceCode
            ' filled in.
            If Not objUserLicences.Result.Success Then
                objLicenceInfo.Result_Success = False
                Select Case objUserLicences.Result.Number
                    Case 1001 ' user account not found - no licences are sent along with this - prompt for licence code
                        ' not an error
                        PromptForLicenceCode(objService, objLicenceInfo)

                        If Not objLicenceInfo.Result_Success Then
                            ' Stored credentials are wiped when the licence prompt fails, so the
                            ' next start does not sign in silently with them.
                            LicensingSettings.ClearSavedEmailAndPassword()
                            Exit Sub
                        End If

                    Case 1018
                        Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                  "Your email address has not been verified.", _
                  "When you created your QUAVOVEX account, you were sent a verification email. To verify your account, please click on the link within that email. ", _
                   "Close", "Request verification email", "Open Read Only")
                            frmError.SetLink2Visibility(True)
                            frmError.Link2Text = "Contact QUAVOVEX"
                            frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString
                            frmError.ShowDialog()
                            ' Result_Success stays false here whichever button is pressed. Button1
                            ' cancels, Button2 opens the verification address from settings, and
                            ' Button3 continues read-only.
                            Select Case frmError.ButtonClicked

                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.VerificationEmailRequest
                                    objLicenceInfo.Result_Message = "Verification Email Request"
                                    ' Process.Start runs on this thread, before the dialog's Using
                                    ' block ends.
                                    System.Diagnostics.Process.Start(My.Settings.Item("strVerify"))
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                                    objLicenceInfo.Result_Message = "Close selected"
                                Case Else
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                            End Select

                        End Using
                        Return
                    ' Any other Authenticate failure number gets the generic service-problem
                    ' dialog.
                    Case Else
                        Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                               "There is a problem with the licencing service", "Open in read only mode or contact QUAVOVEX if this persists", _
                               "Close", "Open Read Only", Nothing)
                            frmError.Owner = m_objOwningForm
                            frmError.SetLink2Visibility(True)
                            frmError.Link2Text = "Contact QUAVOVEX"
                            frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString

                            frmError.ShowDialog()
                            Select Case frmError.ButtonClicked
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Close selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                                    objLicenceInfo.Result_Message = "Read only selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.None, frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                Case Else
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                            End Select
                        End Using


                End Select
                Exit Sub
            End If

            objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
            SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
            OpenConnection(objService)

            ' Find out if they have any libraries.
            Dim libs As LibraryInfoCollection
            ' A single licence is used only if it has at least one subscribed library. Otherwise
            ' it is marked failed so the switch below can offer a licence code, while
            ' objUserLicence still carries its details.
            If objUserLicences.Licences.Length = 1 Then
                ' only one licence returned - then if this is the one that is valid
                objUserLicence = objUserLicences.Licences(0)


                ' There are cases where someone may be signed in with a non technical content account
                ' So we check whether they have any libraries to begin with before we try and seat log them in.

                libs = objService.GetLibraryInfo(objUserLicence.LicenceID, True)
                Dim boolHasLib As Boolean = False
                ' A failed GetLibraryInfo call counts the same as having no library.
                If libs.Result.Success Then
                    For Each l As LibraryInfo In libs.Libraries
                        If l.HasLibrary Then
                            boolHasLib = True
                            Exit For
                        End If
                    Next
                End If

                ' Number 1001 sends this licence to the "licence ID is not valid" dialog further
                ' down.
                If Not boolHasLib Then
                    ' It looks like they don't have any libraries after all, so tell them they have to add a licence.
                    ' We still need objUserLicence to extract info though, so lets not fail him entirely.
                    objUserLicence.Result.Success = False
                    objUserLicence.Result.Number = 1001 ' licence not valid - prompt for licence code
                End If

            Else
                '  only one licence can be active at once per user account
                ' really, this is a sign that the user account is still associated with a valid and an expired licence


                Dim lstLicences As New List(Of QUAVOVEXSpecLicensingWebService.LicenceInfo)

                ' Each licence costs one GetLibraryInfo call, and a licence is kept when any of
                ' its libraries has HasLibrary set. For example, if three licences come back and
                ' only one has no libraries, two are kept and the more-than-one dialog follows.
                For Each objLic As QUAVOVEXSpecLicensingWebService.LicenceInfo In objUserLicences.Licences

                    libs = objService.GetLibraryInfo(objLic.LicenceID, True)
                    If libs.Result.Success Then
                        For Each l As LibraryInfo In libs.Libraries
                            If l.HasLibrary Then
                                lstLicences.Add(objLic)
                                Exit For
                            End If
                        Next
                    End If
                Next

                ' Zero usable licences offers close, read-only or entering a code. One is taken as
                ' the licence. More than one ends with an error and Result_Success false.
                Select Case lstLicences.Count
                    Case 0
                        Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                               "There are no valid licenses associated with that email", "Open in read only mode or contact QUAVOVEX if the problem persists.", _
                               "Close", "Open Read Only", "Enter licence code")
                            frmError.Owner = m_objOwningForm
                            frmError.SetLink2Visibility(True)
                            frmError.Link2Text = "Contact QUAVOVEX"
                            frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString

                            frmError.ShowDialog()
                            objLicenceInfo.Result_Success = False

                            Select Case frmError.ButtonClicked
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Close selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                                    objLicenceInfo.Result_Message = "Read only selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                    ' Even after PromptForLicenceCode succeeds, the method returns
                                    ' at the Exit Sub after this Using block, keeping the results
                                    ' PromptForLicenceCode set.
                                    PromptForLicenceCode(objService, objLicenceInfo)
                                    If Not objLicenceInfo.Result_Success Then

                                        LicensingSettings.ClearSavedEmailAndPassword()

                                        'NOT CHECKED OUT SUCCESSFULLY
                                        Exit Sub

                                    End If
                                Case frmLicenceErrorDialog.ReturnButtonClicked.None
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                Case Else
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                            End Select
                        End Using
                        Exit Sub
                    Case 1
                        objUserLicence = lstLicences(0)
                    Case Else
                        Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                         "There is more than one valid licence associated with that email", "Open in read only mode or contact QUAVOVEX if the problem persists.", _
                         "Close", "Open Read Only", Nothing)
                            frmError.Owner = m_objOwningForm
                            frmError.SetLink2Visibility(True)
                            frmError.Link2Text = "Contact QUAVOVEX"
                            frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString

                            frmError.ShowDialog()
                            objLicenceInfo.Result_Success = False

                            Select Case frmError.ButtonClicked
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Close selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                                    objLicenceInfo.Result_Message = "Read only selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.None, frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                Case Else
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                            End Select

                        End Using


                        ' Replaces the message just set by the button choice, while Result_Number
                        ' keeps that choice.
                        objLicenceInfo.Result_Success = False
                        objLicenceInfo.Result_Message = "More than one licence associated with the user account"
                        Exit Sub

                End Select
            End If

            CloseConnection(objService)

            If Not objUserLicence.Result.Success Then

                objLicenceInfo.Result_Success = False
                ' Result_Success is false from here on. The codes in the first case carry on and
                ' are set back to success further down; every other code shows a dialog and
                ' leaves.
                Select Case objUserLicence.Result.Number
                    Case 1002, 1003, 1004, 1012, 1016, 1017, 1018, 1023
                        ' no action here - carry on with the licence
                    Case 1001
                        Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                               "The licence ID is not valid.", "Please enter another licence code or open the software in read only mode.", _
                                "Cancel", "Enter licence code", "Open Read Only")
                            frmError.Owner = m_objOwningForm
                            frmError.SetLink2Visibility(True)
                            frmError.Link2Text = "Contact QUAVOVEX"
                            frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString

                            frmError.ShowDialog()
                            Select Case frmError.ButtonClicked
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                    ' After an accepted code the method returns with
                                    ' PromptForLicenceCode's results, and the licence found above
                                    ' is not used.
                                    PromptForLicenceCode(objService, objLicenceInfo)
                                    If Not objLicenceInfo.Result_Success Then

                                        LicensingSettings.ClearSavedEmailAndPassword()

                                        'NOT CHECKED OUT SUCCESSFULLY
                                        Exit Sub


                                    End If
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                                    objLicenceInfo.Result_Message = "Read only selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.None
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                Case Else
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                            End Select
                        End Using
                        Exit Sub

                    Case 1015, 1025
                        Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                               "Your licence has expired", Nothing, _
                                "Close", "How do I renew?", "Open Read Only")
                            frmError.Owner = m_objOwningForm
                            frmError.SetLink2Visibility(True)
                            frmError.Link2Text = "Contact QUAVOVEX"
                            frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString

                            frmError.ShowDialog()
                            objLicenceInfo.Result_Success = False
                            Select Case frmError.ButtonClicked
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ManageMyLicense
                                    objLicenceInfo.Result_Message = "manage my licence selected"
                                    ' The renewal page is launched through the renew delegate on a
                                    ' pool thread, so the sign-in flow does not wait for it.
                                    Dim action As New renew(AddressOf LoadRenewalPage)
                                    action.BeginInvoke(Nothing, Nothing)
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                                    objLicenceInfo.Result_Message = "Read only selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.None
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                Case Else
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                            End Select

                            Exit Sub
                        End Using
                    Case 1011

                        Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                               "There is a problem with the licencing service", "Open in read only mode or contact QUAVOVEX if this persists", _
                               "Close", "Open Read Only", Nothing)
                            frmError.Owner = m_objOwningForm
                            frmError.SetLink2Visibility(True)
                            frmError.Link2Text = "Contact QUAVOVEX"
                            frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString

                            frmError.ShowDialog()
                            Select Case frmError.ButtonClicked
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Close selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                                    objLicenceInfo.Result_Message = "Read only selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.None, frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                Case Else
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                            End Select
                        End Using
                        Exit Sub
                    Case Else ' one day define more errors
                        Using frmError As New frmLicenceErrorDialog(Application.ProductName, _
                           "There is a problem with the licencing service", "Open in read only mode or contact QUAVOVEX if this persists", _
                           "Close", "Open Read Only", Nothing)
                            frmError.Owner = m_objOwningForm
                            frmError.SetLink2Visibility(True)
                            frmError.Link2Text = "Contact QUAVOVEX"
                            frmError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString

                            frmError.ShowDialog()
                            Select Case frmError.ButtonClicked
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Close selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
                                    objLicenceInfo.Result_Message = "Read only selected"
                                Case frmLicenceErrorDialog.ReturnButtonClicked.None, frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                                Case Else
                                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    objLicenceInfo.Result_Message = "Cancel selected"
                            End Select
                        End Using
                        Exit Sub
                End Select

            End If



            ' Reached with a valid licence or with one of the failure numbers tolerated above,
            ' which are treated as success from here on.
            objLicenceInfo.Result_Success = True
            objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.Success
            objLicenceInfo.Result_Message = "Success"

            'populate


            With objLicenceInfo.CurrentUser
                .UserAccountID = objUserLicence.CurrentUser.UserAccountIDText
                .DID = objUserLicence.CurrentUser.DID
                .FirstName = objUserLicence.CurrentUser.FirstName
                ' Missing permissions become 0 on this path, not DEFAULT_PERMISSIONS.
                .Permissions = If(objUserLicence.CurrentUser.Permissions, 0)
                .SecondName = objUserLicence.CurrentUser.SecondName
            End With

            With objLicenceInfo
                .CompanyName = objUserLicence.CompanyName
                ' .Value on EndDate and Special throws when the service sent Nothing. The catch
                ' rethrows to DoSignInAndLicenceCheck, which shows its error message and returns
                ' Nothing.
                .ExpiryDate = objUserLicence.EndDate.Value
                .Functionality = If(objUserLicence.Functionality, 0)
                .LicenceID = objUserLicence.LicenceID
                .DataSourceID = objUserLicence.CustomerDataStoreId
                .Special = objUserLicence.Special.Value
            End With

            strMachineID = String.Empty

            ' check machine 
            If String.IsNullOrEmpty(strMachineID) Then
                ' Later seat calls need the machine id. Without one, sign-in stops here with
                ' NoMacAddress.
                strMachineID = ReturnMachineUniqueID()

                If String.IsNullOrEmpty(strMachineID) Then
                    objLicenceInfo.Result_Success = False
                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.NoMacAddress
                    objLicenceInfo.Result_Message = "Couldn't obtain a MAC address for this computer"
                    Exit Sub
                End If
                objLicenceInfo.MachineID = strMachineID
            End If


            ' Can change the result to CancelLogin if the user closes an expiry dialog without
            ' choosing to continue.
            CheckSubscriptionDates(objUserLicence, objLicenceInfo)


            ' Asks for a display alias only when the account has none yet.
            CheckDisplayID(objService, objLicenceInfo, objUserLicences.Licences.First)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same as above except with specific outcomes tailored for the plugin (and does not move seats at all)
    ''' </summary>
    ''' <param name="objService">The service to call</param>
    ''' <param name="objLicenceInfo">Usually this is assumed to be the CurrentUser object for the current licence</param>
    ''' <returns>An Integer with plugin specific result codes</returns>
    Public Function GetLicenceForUserAccountForPlugin(ByVal objService As PivotalLicensingWebServiceClient, ByRef objLicenceInfo As LicenceInfo) As Integer

        'LicenceInfo Result_Success set to false and Result.Number set to appropriate number if not found
        'If not found, disable UI
        'Get licence ID for user account Email address
        '   licence ID is not found in this case

        Dim objUserLicences As QUAVOVEXSpecLicensingWebService.LicenceInfoCollection = Nothing
        ' Plugin variant with no dialogs and no seat changes. It returns 1000 on success. It
        ' returns 1001 when the account is unknown, when the single licence has no library, or
        ' when the list does not hold exactly one licence. It returns 1011 for other Authenticate
        ' failures, a missing machine id, or any exception.
        Dim objUserLicence As QUAVOVEXSpecLicensingWebService.LicenceInfo
        Dim strMachineID As String

        Try

            ' check if this user account is on the server - we don't need a licence code for this
            objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
            SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
            OpenConnection(objService)

            ' list of licences
            objUserLicences = objService.Authenticate(objLicenceInfo.CurrentUser.EmailAddress)

            CloseConnection(objService)

            If Not objUserLicences.Result.Success Then
                objLicenceInfo.Result_Success = False
                Select Case objUserLicences.Result.Number
                    Case 1001 ' user account not found - no licences are sent along with this
                        Return 1001
                    Case Else
                        Return 1011
                End Select
            End If

            objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
            SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
            OpenConnection(objService)

            ' Find out if they have any libraries.
            If objUserLicences.Licences.Length = 1 Then
                ' only one licence returned - then if this is the one that is valid
                objUserLicence = objUserLicences.Licences(0)

                Dim libs As LibraryInfoCollection
                libs = objService.GetLibraryInfo(objUserLicence.LicenceID, True)
                Dim boolHasLib As Boolean = False

                If libs.Result.Success Then
                    For Each l As LibraryInfo In libs.Libraries
                        If l.HasLibrary Then
                            boolHasLib = True
                            Exit For
                        End If
                    Next
                End If

                If Not boolHasLib Then
                    ' It looks like they don't have any libraries after all
                    Return 1001

                End If
            Else
                ' No action set up for here
                Return 1001


            End If

            CloseConnection(objService)

            objLicenceInfo.Result_Success = True
            objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.Success
            objLicenceInfo.Result_Message = "Success"

            'populate


            With objLicenceInfo.CurrentUser
                .UserAccountID = objUserLicence.CurrentUser.UserAccountIDText
                .DID = objUserLicence.CurrentUser.DID
                .FirstName = objUserLicence.CurrentUser.FirstName
                .Permissions = objUserLicence.CurrentUser.Permissions
                .SecondName = objUserLicence.CurrentUser.SecondName
            End With

            With objLicenceInfo
                .CompanyName = objUserLicence.CompanyName
                .ExpiryDate = objUserLicence.EndDate.Value
                .Functionality = If(objUserLicence.Functionality, 0)
                .LicenceID = objUserLicence.LicenceID
                .DataSourceID = objUserLicence.CustomerDataStoreId
                .Special = objUserLicence.Special
            End With

            strMachineID = String.Empty

            ' check machine 
            If String.IsNullOrEmpty(strMachineID) Then
                strMachineID = ReturnMachineUniqueID()

                If String.IsNullOrEmpty(strMachineID) Then
                    objLicenceInfo.Result_Success = False
                    objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.NoMacAddress
                    objLicenceInfo.Result_Message = "Couldn't obtain a MAC address for this computer"
                    Return 1011
                End If
                objLicenceInfo.MachineID = strMachineID
            End If

            Return 1000
        Catch ex As Exception
            Return 1011
        End Try

    End Function

    ''' <summary>
    ''' Compares the current time with the licence end date and grace period, and shows at most one
    ''' dialog. The three cases are a notice after expiry within the grace period, a last-day
    ''' warning, or a reminder within 30 days that the user can silence for five days. Past the
    ''' grace period nothing happens here. Choices only change objLicenceInfo's Result fields.
    ''' </summary>
    Private Sub CheckSubscriptionDates(ByVal objUserLicence As QUAVOVEXSpecLicensingWebService.LicenceInfo, ByVal objLicenceInfo As LicenceInfo)

        With objUserLicence
            Dim strReminder As String

            'Check subscription 
            ' Expired
            If Now > .EndDate Then
                ' Inside the grace window. With the end date 10 days and 2 hours ago and 30 days
                ' of grace, 19 days 22 hours remain and the text reads "19 more days". With under
                ' a day left, Days is 0 and the text reads "0 more day", because only counts above
                ' 1 get an "s".
                If Now < .EndDate.Value.AddDays(.GracePeriod.Value) Then
                    strReminder = "Your licence has expired"

                    'Show dialog here - expired licence dialog
                    Dim strMessage As String = String.Format("You can edit your documents for {0} more day{1}, and then they will be read only until you renew your licence.", _
                                                             (.EndDate.Value.AddDays(.GracePeriod.Value) - Now).Days, _
                                                             If((.EndDate.Value.AddDays(.GracePeriod.Value) - Now).Days > 1, "s", ""))


                    Using frmExpiredError = New frmLicenceErrorDialog(Application.ProductName, strReminder, strMessage, _
                                           "Renew Later", "How do I renew?", Nothing)
                        frmExpiredError.Owner = m_objOwningForm
                        frmExpiredError.SetLink2Visibility(True)
                        frmExpiredError.Link2Text = "Contact QUAVOVEX"
                        frmExpiredError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString
                        frmExpiredError.ShowDialog()

                        ' Button2 opens the pre-renewal page and keeps the result. Button1, "Renew
                        ' Later", changes nothing. Closing the dialog any other way becomes
                        ' CancelLogin.
                        Select Case frmExpiredError.ButtonClicked
                            Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                With objLicenceInfo
                                    .Result_Message = "renew my licence selected"
                                End With
                                Dim action As New renew(AddressOf LoadPrerenewalPage)
                                action.BeginInvoke(Nothing, Nothing)

                            Case frmLicenceErrorDialog.ReturnButtonClicked.None, _
                                 frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                With objLicenceInfo
                                    .Result_Success = False
                                    .Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    .Result_Message = "Cancel selected"
                                End With


                            Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                'Nothing
                                'Credentials used for next sign in.

                            Case Else
                                With objLicenceInfo
                                    .Result_Success = False
                                    .Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                    .Result_Message = "Cancel selected"
                                End With

                        End Select
                    End Using
                Else
                    'Licence is no longer valid, and also outside of grace period.

                End If

                'About to expire
            ElseIf Now > .EndDate.Value.AddDays(-30) Then
                ' Reached only within the 30 days before the end date. With under 24 hours left
                ' the "tomorrow" warning shows; otherwise the stored-reminder logic below runs.
                If Now < .EndDate Then
                    'In grace period

                    If Now > .EndDate.Value.AddDays(-1) Then
                        'Show dialog info here - about to expire.
                        strReminder = "Your licence will expire tomorrow"

                        Using frmResumable = New frmLicenceErrorDialog(Application.ProductName, strReminder, Nothing, _
                                           "Continue", "How do I renew?", Nothing)
                            frmResumable.Owner = m_objOwningForm
                            frmResumable.SetLink2Visibility(True)
                            frmResumable.Link2Text = "Contact QUAVOVEX"
                            frmResumable.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString
                            frmResumable.ShowDialog()

                            Select Case frmResumable.ButtonClicked
                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                    With objLicenceInfo
                                        .Result_Number = LicenceInfo.ResultNumers.ManageMyLicense
                                        .Result_Message = "manage my licence selected"
                                    End With
                                    Dim action As New renew(AddressOf LoadPrerenewalPage)
                                    action.BeginInvoke(Nothing, Nothing)

                                Case frmLicenceErrorDialog.ReturnButtonClicked.None, _
                                    frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                    With objLicenceInfo
                                        .Result_Success = False
                                        .Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                        .Result_Message = "Cancel selected"
                                    End With

                                Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                    'Nothing
                                    'Credentials used for next sign in.

                                Case Else
                                    With objLicenceInfo
                                        .Result_Success = False
                                        .Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                        .Result_Message = "Cancel selected"
                                    End With
                            End Select
                        End Using

                    Else
                        'Show dialog info here - about to expire - remind me later.
                        Dim nullableDate As Date?
                        ' Starts at the default Date rather than Nothing. When no stored reminder
                        ' matches, the check below sees a long-past date and clears it, which
                        ' makes the reminder show.
                        nullableDate = New Date

                        Dim strExpiryReminders() As String = LicensingSettings.Expiry_Reminders
                        Dim blnLicenceFound As Boolean = False ' true if we found the licence that matched in the name / value parts of the registry
                        Try
                            If strExpiryReminders IsNot Nothing Then
                                Dim strReminderComponents As String = String.Empty

                                ' for each name / value pair
                                For Each strStoredReminder As String In strExpiryReminders

                                    ' Each stored entry decrypts to the licence id, two bars and a
                                    ' dd/MM/yyyy date. Splitting on '|' gives three parts: the id,
                                    ' an empty part from the double bar, and the date at index 2.
                                    strReminderComponents = QUAVOVEXEncrypt.Decrypt(strStoredReminder)

                                    ' find the licence part (first bit) and compare it with this licence ID
                                    If strReminderComponents.Split("|"c)(0).ToLower = objLicenceInfo.LicenceID.ToLower Then

                                        blnLicenceFound = True
                                        Dim dt As String = strReminderComponents.Split("|"c)(2)
                                        ' A date that cannot be parsed counts as no reminder, so
                                        ' the dialog shows.
                                        If Not Date.TryParse(dt, nullableDate) Then
                                            nullableDate = Nothing
                                        End If
                                    End If
                                Next
                            End If

                            ' Time to take out any expired reminder time for this or another licence.
                            If nullableDate IsNot Nothing AndAlso Now > nullableDate Then
                                ' A reminder date that has passed is cleared, while a future one
                                ' leaves nullableDate set and skips the dialog. For example,
                                ' "Remind Me Later" clicked on a Monday stores Saturday, and the
                                ' reminder stays silent until Saturday.
                                nullableDate = Nothing
                            End If

                            ' now we have a proper (and maybe invalid) nullableDate object
                            If nullableDate Is Nothing Then

                                ' need to store the reminder in the registry
                                ' ... but we only want to show the dialog if we actually need to remind the user in the first place
                                Dim tsRemaining As TimeSpan = .EndDate.Value - Now
                                ' Days drops the hours, so 12 days and 20 hours left reads "12
                                ' days".
                                strReminder = String.Format("Your licence will expire in {0} day{1}", tsRemaining.Days, If(tsRemaining.Days > 1, "s", ""))
                                Using frmExpiringError = New frmLicenceErrorDialog(Application.ProductName, strReminder, _
                                                                                   "Selecting 'Remind Me Later' will prevent this dialog being shown for 5 days.", _
                                           "Continue", "How do I renew?", "Remind Me Later")
                                    frmExpiringError.Owner = m_objOwningForm
                                    frmExpiringError.SetLink2Visibility(True)
                                    frmExpiringError.Link2Text = "Contact QUAVOVEX"
                                    frmExpiringError.Link2URL = My.MySettings.Default("strQUAVOVEXSupportURL").ToString
                                    frmExpiringError.ShowDialog()

                                    Select Case frmExpiringError.ButtonClicked
                                        Case frmLicenceErrorDialog.ReturnButtonClicked.Button2
                                            With objLicenceInfo
                                                .Result_Number = LicenceInfo.ResultNumers.ManageMyLicense
                                                .Result_Message = "manage my licence selected"
                                            End With
                                            Dim action As New renew(AddressOf LoadPrerenewalPage)
                                            action.BeginInvoke(Nothing, Nothing)

                                        Case frmLicenceErrorDialog.ReturnButtonClicked.Button3
                                            '  Remind Me later clicked
                                            If Not blnLicenceFound Then
                                                If strExpiryReminders Is Nothing Then
                                                    ' ReDim Preserve on Nothing with upper bound 0
                                                    ' creates a one-element array. On an existing array,
                                                    ' an upper bound of Length adds exactly one slot, so
                                                    ' the new entry always lands at Length - 1.
                                                    ReDim Preserve strExpiryReminders(0)
                                                Else
                                                    ReDim Preserve strExpiryReminders(strExpiryReminders.Length)
                                                End If
                                                ' Same layout the reader above splits: the
                                                ' lower-cased licence id, two bars, and the date
                                                ' five days ahead.
                                                strExpiryReminders(strExpiryReminders.Length - 1) = QUAVOVEXEncrypt.Encrypt(objLicenceInfo.LicenceID.ToLower & "||" & Now.AddDays(5).ToString("dd/MM/yyyy"))
                                            Else
                                                Dim intCount As Integer = 0
                                                For Each strStoredReminder As String In strExpiryReminders
                                                    ' Replaces the first entry for this licence in
                                                    ' place, keeping the array the same size.
                                                    If QUAVOVEXEncrypt.Decrypt(strStoredReminder).Split("|"c)(0).ToLower = objLicenceInfo.LicenceID.ToLower Then

                                                        strExpiryReminders(intCount) = QUAVOVEXEncrypt.Encrypt(objLicenceInfo.LicenceID.ToLower & "||" & Now.AddDays(5).ToString("dd/MM/yyyy"))
                                                        Exit For

                                                    End If
                                                    intCount += 1
                                                Next


                                            End If
                                            ' The whole array, new or changed entry included, is
                                            ' written back in one assignment.
                                            LicensingSettings.Expiry_Reminders = strExpiryReminders
                                        Case frmLicenceErrorDialog.ReturnButtonClicked.None
                                            With objLicenceInfo
                                                .Result_Success = False
                                                .Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                                .Result_Message = "Error"

                                            End With
                                        Case frmLicenceErrorDialog.ReturnButtonClicked.Button1
                                            'Nothing
                                            'Credentials used for next sign in.
                                        Case Else
                                            With objLicenceInfo
                                                .Result_Success = False
                                                .Result_Number = LicenceInfo.ResultNumers.CancelLogin
                                                .Result_Message = "Error"

                                            End With
                                    End Select

                                End Using
                            End If

                        Catch ex As Exception
                            ' we couldn't get the saved info from the REGISTRY
                            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                            ' Any failure reading or saving reminders still lets sign-in succeed,
                            ' flagged with RemindMeProblem.
                            objLicenceInfo.Result_Success = True
                            objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.RemindMeProblem
                            objLicenceInfo.Result_Message = "There was a problem while saving the Remind me value to the registry"

                        End Try
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Suggests an alias of at most 10 characters. A lone first or second name is cut to 10. With
    ''' both names, the first name is cut to 8 and followed by a space and the second name's
    ''' initial. For example, "ABCDEFGHIJ" and "Kl" give "ABCDEFGH K".
    ''' </summary>
    Private Function UpdateDefaultUserAlias(ByVal objLicenceInfo As LicenceInfo)
        Try
            If String.IsNullOrEmpty(objLicenceInfo.CurrentUser.SecondName) Then

                If objLicenceInfo.CurrentUser.FirstName.Count > 10 Then
                    Return objLicenceInfo.CurrentUser.FirstName.Substring(0, 10)
                Else
                    Return objLicenceInfo.CurrentUser.FirstName
                End If

            ElseIf String.IsNullOrEmpty(objLicenceInfo.CurrentUser.FirstName) Then
                If objLicenceInfo.CurrentUser.SecondName.Count > 10 Then
                    Return objLicenceInfo.CurrentUser.SecondName.Substring(0, 10)
                Else
                    Return objLicenceInfo.CurrentUser.SecondName
                End If
            Else
                If objLicenceInfo.CurrentUser.FirstName.Count > 8 Then
                    Return objLicenceInfo.CurrentUser.FirstName.Substring(0, 8) & Space(1) & objLicenceInfo.CurrentUser.SecondName.Substring(0, 1)
                Else
                    Return objLicenceInfo.CurrentUser.FirstName & Space(1) & objLicenceInfo.CurrentUser.SecondName.Substring(0, 1)
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Runs only when the account has no display id. The alias form is prefilled from
    ''' UpdateDefaultUserAlias, and on OK the server account is updated through ChangeUserAccount,
    ''' sending the current password. The local DID takes the alias even when the server update
    ''' fails or throws, which is only reported or logged. Cancel leaves it empty.
    ''' </summary>
    Private Sub CheckDisplayID(ByVal objService As PivotalLicensingWebServiceClient, ByRef objLicenceInfo As LicenceInfo, ByRef objServiceLicenceInfo As QUAVOVEXSpecLicensingWebService.LicenceInfo)


        'DISPLAY ID
        If String.IsNullOrEmpty(objLicenceInfo.CurrentUser.DID) Then

            Dim frmUserAlias As New frmInputAlias
            frmUserAlias.Owner = m_objOwningForm
            frmUserAlias.UserAlias = UpdateDefaultUserAlias(objLicenceInfo)
            Dim dr As DialogResult = frmUserAlias.ShowDialog()

            Select Case dr
                Case System.Windows.Forms.DialogResult.OK
                    Try
                        objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
                        SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
                        OpenConnection(objService)


                        Dim objAcc As QUAVOVEXSpecLicensingWebService.UserAccountInfo = objServiceLicenceInfo.CurrentUser
                        objAcc.Password = objLicenceInfo.CurrentUser.Pass
                        objAcc.DID = frmUserAlias.UserAlias
                        Dim objA As QUAVOVEXSpecLicensingWebService.LicenceInfo = objService.ChangeUserAccount(objServiceLicenceInfo.LicenceID, objServiceLicenceInfo.CurrentUser, objAcc, True, True)
                        If Not objA.Result.Success Then
                            MessageBox.Show("Couldn't update details on the server. " + objA.Result.Details, _
                                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    Catch ex As Exception
                        QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)


                    Finally
                        CloseConnection(objService)

                    End Try
                    objLicenceInfo.CurrentUser.DID = frmUserAlias.UserAlias
                Case System.Windows.Forms.DialogResult.Cancel
                    objLicenceInfo.CurrentUser.DID = String.Empty
                Case Else
                    objLicenceInfo.CurrentUser.DID = String.Empty

            End Select
        Else
            'it was not empty - respect that
        End If
    End Sub


    ''' <summary>
    ''' Runs the sign-in steps in order and stops at the first one that leaves Result_Success false.
    ''' It returns that partly filled LicenceInfo so the caller can read Result_Number.
    ''' m_objCurrentLicence and the shared permissions are set only after seats are taken. Security
    ''' and fault exceptions are logged and rethrown. Any other exception shows a message and
    ''' returns Nothing, except one whose message is "CRASHTEST", which is rethrown.
    ''' </summary>
    Public Function DoSignInAndLicenceCheck(Optional ByVal Email As String = "") As LicenceInfo
        'also part of public interface - called by the code to call all the steps we do not want called individually

        Dim objService As PivotalLicensingWebServiceClient = Nothing

        Try
            ' A new LicenceInfo for each call, so every sign-in starts from blank results.
            Dim objReturnValue As New LicenceInfo
            ' The encryption upgrade runs once, before DoSignIn reads and decrypts the stored
            ' credentials.
            DoEncryptionCheck()
            DoSignIn(objReturnValue, Email)

            If Not objReturnValue.Result_Success Then
                Return objReturnValue
            End If

            GetLicenceForUserAccount(objService, objReturnValue)
            If Not objReturnValue.Result_Success Then
                Return objReturnValue
            End If

            Dim blnHasCancelled As Boolean = False
            ' An empty held-seat list means nothing is released here, and the no-seats dialog
            ' appears unless some library has a free seat.
            TakeSeats(objService, objReturnValue, New Generic.List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo), blnHasCancelled)
            ' A cancelled library selection also ends sign-in here, even when Result_Number was
            ' left unchanged.
            If Not objReturnValue.Result_Success OrElse blnHasCancelled Then
                Return objReturnValue
            End If

            'Setting current licence
            m_objCurrentLicence = objReturnValue
            ' Permissions reach the shared PermissionsManager before listeners hear
            ' PermissionsChanged.
            PermissionsManager.SharedManager.UpdateUserPermissions(m_objCurrentLicence.CurrentUser.Permissions)
            RaiseEvent PermissionsChanged()

            Return objReturnValue

        Catch ex As MessageSecurityException
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "MessageSecurityException " & ex.Message)
            Throw ex

        Catch ex As SecurityNegotiationException
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "SecurityNegotiationException " & ex.Message)
            Throw ex

        Catch ex As FaultException
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "FaultException " & ex.Message)
            Throw ex

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)

            If ex.Message = "CRASHTEST" Then
                Throw ex
            End If

            MessageBox.Show(String.Format("Sorry, an error has occurred while signing in. The application will now close." & _
                                          "{0}{0}More information about the error:{0}{0}{1}", Environment.NewLine, ex.Message), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing

        Finally
            ' The called methods take objService by value, so it is never assigned in this method
            ' and this close is skipped.
            If Not objService Is Nothing Then CloseConnection(objService)
        End Try

    End Function

#End Region

#Region "Multi-instance support"


    ''' <summary>
    ''' Builds the node describing this instance
    ''' </summary>
    ''' <param name="licenceInfo">The licence the instance is running under</param>
    Private Function ReturnInstanceXML(ByVal licenceInfo As LicenceInfo) As XElement


        ' XML literal for this process's entry. libraries holds TechnicalContent as a number, so
        ' AreOtherInstancesWithLibrary can test its bits; a content of 6 is written as 6.
        Dim xNode = <instance>
                        <instanceId><%= gInstanceId %></instanceId>
                        <licenceId><%= licenceInfo.LicenceID %></licenceId>
                        <username><%= licenceInfo.CurrentUser.EmailAddress %></username>
                        <client>QUAVOVEX Create</client>
                        <libraries><%= licenceInfo.TechnicalContent %></libraries>
                    </instance>

        Return xNode
    End Function

    ''' <summary>
    ''' Replaces this process's node if one exists, and otherwise appends it to the root. Only the
    ''' in-memory document changes, so WriteSharedInstanceMMF must follow. A Nothing document throws
    ''' inside the Try and is only logged.
    ''' </summary>
    Private Sub UpdateCurrentInstance(ByRef doc As XDocument, ByVal licenceInfo As LicenceInfo)
        Try


            Dim xNode = ReturnInstanceXML(licenceInfo)
            ' get us the current node and update it

            Dim nodeInstance As XElement = (From el In doc.Descendants(XName.[Get]("instance")) Where el.Elements(XName.[Get]("instanceId")).Value = gInstanceId).FirstOrDefault

            ' ReplaceWith keeps the node in its current position in the list.
            If Not nodeInstance Is Nothing Then
                Call (From el In doc.Descendants(XName.[Get]("instance")) Where el.Elements(XName.[Get]("instanceId")).Value = gInstanceId).First.ReplaceWith(xNode)

            Else
                doc.Root.Add(xNode)
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Removes the node for this instance
    ''' </summary>
    ''' <param name="doc">The Xdocument object to modify</param>
    ''' <remarks>
    ''' Does not save the doc back into the MMF - do a subsequent WriteSharedMMF to save the changes</remarks>
    Private Sub RemoveCurrentInstance(ByRef doc As XDocument)
        ' Removes every node whose instanceId matches this process, so any duplicate entries for
        ' the id go as well. The change stays in memory until WriteSharedInstanceMMF runs.
        Try
            Call (From el In doc.Descendants(XName.[Get]("instance")) Where el.Elements(XName.[Get]("instanceId")).Value = gInstanceId).Remove()

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Retrieves all instances from the shared MMF
    ''' </summary>
    ''' <returns>A populated XDocument or Nothing if there were any problems passing through the XML</returns>
    Private Function GetInstancesSharedMMF() As XDocument
        ' Reads only the first line of the view. A new mapping is filled with zero bytes, so its
        ' first line lacks "instances" and an empty instances document is built. Any error,
        ' including a Nothing first line, is logged and Nothing is returned. The mutex is held
        ' only for this read; the later write takes it again separately.
        Dim doc As XDocument = Nothing

        Try
            mTex.WaitOne()
            Using myMemoryMappedView As MemoryMappedViewStream = mmf.CreateViewStream()
                Dim sr As New StreamReader(myMemoryMappedView)
                Dim strContents As String = sr.ReadLine

                ' figure out whether the instances can be read from the MMF or not - create file if they cant
                If Not strContents.Contains("instances") Then
                    doc = New XDocument(New XDeclaration("1.0", "utf-8", Nothing))
                    doc.Add(New XElement(XName.[Get]("instances")))
                Else
                    ' Parses the single stored line. Text left after an earlier, longer write sits
                    ' beyond the line break and never reaches the parser.
                    doc = XDocument.Parse(strContents)
                End If
            End Using

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        Finally
            mTex.ReleaseMutex()
        End Try

        Return doc
    End Function

    ''' <summary>
    ''' Writes the contents of the XDocument object passed in to the MMF  (i.e. writes ALL instances)
    ''' </summary>
    ''' <param name="doc">A valid XDocument reference containing the instances node</param>
    ''' <remarks>Please ensure you have made whatever changes necessary to doc before passing into this function</remarks>
    Private Sub WriteSharedInstanceMMF(ByVal doc As XDocument)
        ' Writes the whole document as one unformatted line ending in a line break, which matches
        ' the first-line read above. The view is overwritten from the start without being cleared.
        ' Any older text beyond the new line break is ignored because the reader stops at the
        ' first break.
        Try
            mTex.WaitOne()
            Using myMemoryMappedView As MemoryMappedViewStream = mmf.CreateViewStream()

                Dim sw As New StreamWriter(myMemoryMappedView)

                sw.WriteLine(doc.ToString(SaveOptions.DisableFormatting))
                ' The writer is never disposed, so without this Flush the buffered text would not
                ' reach the view.
                sw.Flush()

            End Using

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        Finally
            mTex.ReleaseMutex()
        End Try


    End Sub

    ''' <summary>
    ''' Returns true if there is an instance (other than this one) that is currently checked in with the licence
    ''' </summary>
    ''' <param name="libType">A value corresponding to the single library this check is regarding (client or server value)</param>
    ''' <returns>True if there is another instance (other than this instance and the current licence) that has this library checked in (even if other instances of the same user</returns>
    Private Function AreOtherInstancesWithLibrary(ByVal libType As LibraryType) As Boolean

        ' Converts the service library code to its local bit, then checks other processes' nodes
        ' with the same licence id and the same email, both compared case-sensitively. A node
        ' whose libraries value is 6, tested against a bit of 4, gives 6 And 4 = 4, so the library
        ' counts as in use. Needs m_objCurrentLicence.
        Dim localLibraryCode As Int32 = ServiceLevelUtil.ConvertWSLibraryCodeToLocal(libType)

        ' A Nothing document from a failed read throws on Descendants, and the exception goes to
        ' the caller.
        Dim doc As XDocument = GetInstancesSharedMMF()
        For Each inst As XElement In doc.Descendants(XName.[Get]("instance"))
            If Not inst.Elements(XName.[Get]("instanceId")).Value = gInstanceId Then ' other than this instance
                If inst.Elements(XName.[Get]("licenceId")).Value = m_objCurrentLicence.LicenceID Then ' if we have the same licence
                    If inst.Elements(XName.[Get]("username")).Value = m_objCurrentLicence.CurrentUser.EmailAddress Then ' and the same user account
                        ' A libraries value that is not a number makes Int32.Parse throw, and the
                        ' exception goes to the caller.
                        If (Int32.Parse(inst.Elements(XName.[Get]("libraries")).Value) And localLibraryCode) > 0 Then ' we know that there is another instance against this library
                            Return True
                        End If
                    End If
                End If
            End If
        Next

        Return False

    End Function

#End Region

    ''' <summary>
    ''' Returns the seats held only by this process and removes it from the instance list. A
    ''' Nothing, read-only or cancelled licence succeeds at once with no service call. On success
    ''' the fail count resets and polling stops. A failed release returns the service's number and
    ''' details and leaves the timer running.
    ''' </summary>
    Public Function DoSignOutCurrentUser(objLicenceInfo As LicenceInfo, Optional ByVal vblnForgetUserCredentials As Boolean = False) As LicenceInfo
        Dim objService As New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
        'new logic to deal with page behaviour if objLicenceInfo is nothing
        Dim objResult As New LicenceInfo

        If objLicenceInfo Is Nothing OrElse objLicenceInfo.ReadOnlyMode OrElse objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin Then
            objResult.Result_Success = True
            objResult.Result_Number = LicenceInfo.ResultNumers.Success
            objResult.Result_Message = "Success"
            m_intFailCount = 0
            Return objResult
        End If

        Try
            SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
            OpenConnection(objService)

            Dim xDoc As XDocument = GetInstancesSharedMMF()
            ' need to make sure that the library we are checking in is not checked in for ANOTHER INSTANCE 
            Dim objLibsToRelease As New List(Of LibraryType)

            ' Iterates the local library enum. A bit counts as held when masking TechnicalContent
            ' with it gives the bit back; a content of 6 holds 2 and 4 but not 8.
            For Each licType In [Enum].GetValues(GetType(ContentTrans.nTechContent))
                Dim wsLicCode As Int32 = ServiceLevelUtil.ConvertLocalLibraryCodeToWS(licType)

                If (licType And objLicenceInfo.TechnicalContent) = licType Then
                    If Not AreOtherInstancesWithLibrary(wsLicCode) Then
                        objLibsToRelease.Add(wsLicCode)
                    End If
                End If
            Next

            ' remove the last node (even if we have no libs to release)
            RemoveCurrentInstance(xDoc)
            ' The removal is stored before any release call, so an instance checking afterwards no
            ' longer counts this process.
            WriteSharedInstanceMMF(xDoc)

            If objLibsToRelease.Count > 0 Then

                'get a fresh web service to avoid faultexception on a stale channel

                objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
                SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
                OpenConnection(objService)

                Dim objResult2 As ResultObj = objService.GiveUpSeats(objLicenceInfo.LicenceID, objLicenceInfo.CurrentUser.EmailAddress, objLicenceInfo.MachineID, objLibsToRelease.ToArray)

                CloseConnection(objService)

                If Not objResult2.Success Then
                    objResult.Result_Success = False
                    objResult.Result_Number = objResult2.Number
                    objResult.Result_Message = objResult2.Details
                Else
                    objResult.Result_Success = True
                    objResult.Result_Number = LicenceInfo.ResultNumers.Success
                    objResult.Result_Message = "Success"
                    m_intFailCount = 0
                    StopPingTimer()
                End If


            Else
                objResult.Result_Success = True
                objResult.Result_Number = LicenceInfo.ResultNumers.Success
                objResult.Result_Message = "Success"
                m_intFailCount = 0
                StopPingTimer()
            End If
            ' Credentials are cleared only on request, and only after the release, so they were
            ' still set on the client for that call.
            If vblnForgetUserCredentials Then
                'blank credentials as the user is asking for new credentials to be asked when next logging in

                LicensingSettings.Email = String.Empty
                LicensingSettings.Password = String.Empty
            End If

        Catch ex As Exception
            Throw ex

        Finally
            CloseConnection(objService)
        End Try

        Return objResult
    End Function

    ''' <summary>
    ''' Succeeds only when both the stored email and password exist, decrypt, and are accepted by
    ''' the service. It then writes them into CurrentUser and sets Result_Success. A False return
    ''' leaves objLicenceInfo untouched, and DoSignIn shows the form.
    ''' </summary>
    Private Function TrySilentLogIn(ByRef objLicenceInfo As LicenceInfo) As Boolean

        '1. Get encrypted email and encrypted PW from registry

        Dim strEncryptedEmail As String = LicensingSettings.Email
        Dim strEncryptedPassword As String = LicensingSettings.Password

        If String.IsNullOrEmpty(strEncryptedEmail) OrElse String.IsNullOrEmpty(strEncryptedPassword) Then
            Return False
        End If


        '2. Decrypt email and PW

        Dim strDecryptedEmail As String = QUAVOVEXEncrypt.Decrypt(strEncryptedEmail)
        Dim strDecryptedPassword As String = QUAVOVEXEncrypt.Decrypt(strEncryptedPassword)

        '3. Check email and PW - plus check if we can log in

        If Not LicensingManager.CheckQUAVOVEXAccountCredentials(strDecryptedEmail, strDecryptedPassword) Then
            Return False

        End If

        objLicenceInfo.CurrentUser.EmailAddress = strDecryptedEmail
        objLicenceInfo.CurrentUser.Pass = strDecryptedPassword
        objLicenceInfo.Result_Success = True
        Return True

    End Function

    Public Sub StartPingTimer()
        ' Starts polling only if it is not already running. The tick handler attached in the
        ' constructor does the work.
        If Not m_objPingingTimer.Enabled Then m_objPingingTimer.Start()
    End Sub

    Public Sub StopPingTimer()
        ' Polling is stopped by sign-out and by the fatal and boot handlers. Only this class's
        ' StartPingTimer and HandleLibrariesChanged start it again.
        If m_objPingingTimer.Enabled Then m_objPingingTimer.Stop()
    End Sub

#Region "Private methods"

    ' Forces a ping instantly
    Public Function ForceTimedPing() As Boolean


        ' Runs the same check as a timer tick at once. It returns False when there is no current
        ' licence or when the fatal or boot dialog ran, and True when nothing changed or only some
        ' libraries were lost.
        Return DoCheckOnTimerTick()
    End Function

    ''' <summary>
    ''' Polls each library bit held in TechnicalContent over one shared client and returns one
    ''' PingReturnObject per polled library. Success requires Success set and Details exactly
    ''' "Processing was successful", and it resets the fail count. Numbers 1000, 1001, 1011 and 1012
    ''' map to named values; other numbers map to UnknownError. A missing endpoint or an aborted
    ''' channel gives ConnectionNotFound.
    ''' </summary>
    Public Function Ping(ByVal objLicenceInfo As LicenceInfo) As List(Of PingReturnObject)

        ' assuming that the object that is passed in has the right library in the wrong tech content value
        ' called on setup or login
        ' single large ping
        Dim objService As PivotalLicensingWebServiceClient = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)

        Dim objResultCode As QUAVOVEXSpecLicensingWebService.ResultObj
        Dim lstReturnValue As List(Of PingReturnObject) = New List(Of PingReturnObject)
        Dim rcPing As PingReturnValues = PingReturnValues.UnknownError


        SetServiceClientCredentials(objService, objLicenceInfo.CurrentUser)
        OpenConnection(objService)
        Try
            Dim boolInc As Boolean = False

            For Each intLibraryType In [Enum].GetValues(GetType(ContentTrans.nTechContent))

                'do ping for technical content in our licence
                If (intLibraryType And objLicenceInfo.TechnicalContent) = intLibraryType Then
                    ' The local bit is converted to the service enum before polling, using the
                    ' mapping in ConvertToWSValue.
                    Dim wsTechContent As LibraryType = ConvertToWSValue(intLibraryType)

                    Try


                        objResultCode = objService.PollLicense(objLicenceInfo.LicenceID, wsTechContent, objLicenceInfo.CurrentUser.EmailAddress, objLicenceInfo.MachineID)

                        ' A result with Success set but any other Details text is not counted as a
                        ' success.
                        If objResultCode IsNot Nothing AndAlso objResultCode.Success AndAlso objResultCode.Details = "Processing was successful" Then
                            m_intFailCount = 0
                            rcPing = PingReturnValues.Success
                        Else
                            If objResultCode IsNot Nothing Then
                                Select Case objResultCode.Number
                                    Case 1000
                                        rcPing = PingReturnValues.UserBooted
                                        Exit Select ' exit this select statement
                                    Case 1001
                                        ' One of two fields do not match the object in the database - probably user change tech content (library adjust) but did not restart the SW
                                        rcPing = PingReturnValues.LicIDNotFound
                                        boolInc = True
                                    Case 1011
                                        rcPing = PingReturnValues.SeriousSystemError
                                        boolInc = False ' currently an unknown timeout type error at this stage - no choice but to try again on this one
                                    Case 1012
                                        rcPing = PingReturnValues.EmailNotFound
                                        boolInc = True
                                    Case Else
                                        rcPing = PingReturnValues.UnknownError
                                        boolInc = True

                                End Select
                            Else
                                boolInc = True
                            End If

                        End If


                    Catch ex As Exception
                        ' These are exact type checks, so subclasses of these exceptions fall
                        ' through to UnknownError.
                        If ex.GetType = GetType(EndpointNotFoundException) OrElse ex.GetType = GetType(CommunicationObjectAbortedException) Then
                            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                            rcPing = PingReturnValues.ConnectionNotFound
                            boolInc = True
                        Else
                            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                            rcPing = PingReturnValues.UnknownError
                            boolInc = True
                        End If

                    End Try

                    ' other dialog would not know the enumeration otherwise
                    Dim objLibReturnValue As New PingReturnObject
                    ' Stores the local bit, not the service code, so callers can add these values
                    ' up and compare the total with TechnicalContent.
                    objLibReturnValue.Library = intLibraryType
                    objLibReturnValue.ReturnValue = rcPing

                    lstReturnValue.Add(objLibReturnValue)

                End If
            Next

            ' At most one increment per call, decided by the value boolInc holds after the last
            ' polled library.
            If boolInc Then m_intFailCount += 1

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            m_intFailCount += 1
        Finally
            CloseConnection(objService)
        End Try


        Return lstReturnValue
    End Function

    ''' <summary>
    ''' Maps a local library flag to the service enum. Any value not listed maps to
    ''' CreateArchitectureSimple, the same result as ArchBasic.
    ''' </summary>
    Public Shared Function ConvertToWSValue(ByVal enmInputValue As ContentTrans.nTechContent) As LibraryType
        Select Case enmInputValue
            Case ContentTrans.nTechContent.ArchBasic
                Return LibraryType.CreateArchitectureSimple

            Case ContentTrans.nTechContent.ArchFull
                Return LibraryType.CreateArchitectureFull

            Case ContentTrans.nTechContent.Engineering
                Return LibraryType.CreateServices

            Case ContentTrans.nTechContent.Landscape
                Return LibraryType.CreateLandscape

            Case ContentTrans.nTechContent.Structure
                Return LibraryType.CreateStructure

            Case Else
                Return LibraryType.CreateArchitectureSimple

        End Select


    End Function

    Private Function CheckLicence(ByRef objLicenceInfo As LicenceInfo) As Boolean
        Dim boolReadOnlyMode As Boolean = False

        If String.IsNullOrEmpty(String.Empty) Then
            'We didnt get a licence ID
            Return False
        Else
            Return boolReadOnlyMode
        End If


    End Function

    ''' <summary>
    ''' Timer ticks arrive on the UI thread, and the Boolean result of the check is discarded here.
    ''' </summary>
    Private Sub m_objPingingTimer_Tick(ByVal sender As System.Object, ByVal ea As System.EventArgs)

        DoCheckOnTimerTick()

    End Sub

    ''' <summary>
    ''' Rebuilds the held library set from the poll results and picks one reaction. Any failure
    ''' other than a boot is fatal. Losing every library is a boot. A total that differs from
    ''' TechnicalContent is a library change. Otherwise permissions are refreshed and the state is
    ''' set to Ok. For example, content 6 polled as 2 successful and 4 UserBooted totals 2, so
    ''' HandleLibrariesChanged runs with 2.
    ''' </summary>
    Private Function DoCheckOnTimerTick() As Boolean
        ' Without a licence from DoSignInAndLicenceCheck (read-only mode) no seat is held, so
        ' there is nothing to poll and the check fails without a dialog.
        If m_objCurrentLicence Is Nothing Then Return False
        Dim lstPingCheckReturnValues As List(Of PingReturnObject) = Ping(m_objCurrentLicence)

        Dim boolFatalErrorOccurred As Boolean = False
        Dim intNewTechnicalContent As Integer = 0 ' add together so that we can check whether the libraries are the same as the old
        Dim lstLibrariesLost As List(Of String) = New List(Of String)
        Dim lstLibrariesOwned As List(Of String) = New List(Of String)
        For Each objRetStatuses In lstPingCheckReturnValues

            Dim strLibDesc As String = String.Empty

            ' Turns each local bit into a display name for the dialogs; a bit with no case keeps
            ' an empty name.
            Select Case objRetStatuses.Library
                Case 2
                    strLibDesc = "Architecture"
                Case 16
                    strLibDesc = "Landscape"
                Case 4
                    strLibDesc = "Services"
                Case 8
                    strLibDesc = "Structure"
            End Select


            ' Add in libraries we own
            If objRetStatuses.ReturnValue = PingReturnValues.Success Then
                ' Successful libraries are added together, so 2 and 4 both succeeding total 6.
                intNewTechnicalContent += objRetStatuses.Library
                lstLibrariesOwned.Add(strLibDesc)
            Else
                ' Add in libraries we have lost

                Select Case objRetStatuses.ReturnValue
                    Case PingReturnValues.UserBooted, PingReturnValues.LibrariesBooted
                        lstLibrariesLost.Add(strLibDesc)
                    ' Non-boot failures still count the library as owned, so the fatal dialog
                    ' lists it as held and the total is not reduced.
                    Case Else
                        lstLibrariesOwned.Add(strLibDesc)
                        intNewTechnicalContent += objRetStatuses.Library
                        boolFatalErrorOccurred = True
                End Select
            End If


        Next

        ' The fatal check runs first, so one failing library takes priority over boots or changes
        ' in the others.
        If boolFatalErrorOccurred Then
            HandleFatalError(lstLibrariesLost, lstLibrariesOwned)
            Return False
        End If

        ' Zero also results when Ping returns an empty list.
        If intNewTechnicalContent = 0 Then
            HandleUserBooted(lstLibrariesLost, lstLibrariesOwned)
            Return False
        End If


        ' Libraries have changed
        If m_objCurrentLicence.TechnicalContent <> intNewTechnicalContent Then
            HandleLibrariesChanged(lstLibrariesLost, lstLibrariesOwned, intNewTechnicalContent)
        Else
            UpdateUserPermissions()
            ' The state is Ok only when the total matches the held content exactly.
            m_objCurrentLicence.State = LicenceInfo.LicenceState.Ok
        End If

        Return True

    End Function

    ''' <summary>
    ''' Re-runs itself through Invoke when called off the UI thread, and Invoke waits for that run
    ''' to finish. It stops polling, shows the serious-error dialog, sets the state to NoConnection
    ''' and raises ConnectionLost. Polling is not restarted here.
    ''' </summary>
    Private Sub HandleFatalError(ByVal librariesLost As List(Of String), ByVal librariesOwned As List(Of String))

        If m_objOwningForm.InvokeRequired Then
            m_objOwningForm.Invoke(Sub() HandleFatalError(librariesLost, librariesOwned))
        Else
            ' Stopping first prevents more ticks from starting further checks while the modal
            ' dialog pumps messages.
            m_objPingingTimer.Stop()

            Dim frmTerminatedError As ElteNex.frmUserBooted = New ElteNex.frmUserBooted()
            frmTerminatedError.IsSeriousError = True
            frmTerminatedError.SetLibraryInfoTextToNumberSeats(librariesOwned, librariesLost)

            frmTerminatedError.ShowDialog(m_objOwningForm)

            m_objCurrentLicence.State = LicenceInfo.LicenceState.NoConnection
            RaiseEvent ConnectionLost()

        End If

    End Sub

    ''' <summary>
    ''' Same pattern for losing every library. Polling stops, and after the dialog closes
    ''' TechnicalContent becomes 0, the state becomes Booted, and LicenseDisconnected is raised.
    ''' </summary>
    Private Sub HandleUserBooted(ByVal librariesLost As List(Of String), ByVal librariesOwned As List(Of String))

        If m_objOwningForm.InvokeRequired Then
            m_objOwningForm.Invoke(Sub() HandleUserBooted(librariesLost, librariesOwned))
        Else
            m_objPingingTimer.Stop()
            Dim frmBooted As ElteNex.frmUserBooted = New ElteNex.frmUserBooted
            frmBooted.SetLibraryInfoTextToNumberSeats(librariesOwned, librariesLost)

            frmBooted.ShowDialog(m_objOwningForm)
            m_objCurrentLicence.TechnicalContent = 0
            m_objCurrentLicence.State = LicenceInfo.LicenceState.Booted
            RaiseEvent LicenseDisconnected()

        End If
    End Sub

    ''' <summary>
    ''' Polling pauses only while the dialog is open and starts again after it closes. Then the new
    ''' bit set is stored and announced, and permissions are refreshed last.
    ''' </summary>
    Private Sub HandleLibrariesChanged(ByVal librariesLost As List(Of String), ByVal librariesOwned As List(Of String), ByVal newTechnicalContentValue As Integer)
        If m_objOwningForm.InvokeRequired Then
            m_objOwningForm.Invoke(Sub() HandleLibrariesChanged(librariesLost, librariesOwned, newTechnicalContentValue))
        Else
            m_objPingingTimer.Stop()

            Dim frmChangedError As ElteNex.frmUserBooted = New ElteNex.frmUserBooted
            frmChangedError.SetLibraryInfoTextToNumberSeats(librariesOwned, librariesLost)

            frmChangedError.ShowDialog(m_objOwningForm)
            ' Although the timer restarts before the state changes, no tick can run until this
            ' method returns, because ticks are handled on the same UI thread.
            m_objPingingTimer.Start()

            m_objCurrentLicence.State = LicenceInfo.LicenceState.LibrariesChanged
            m_objCurrentLicence.TechnicalContent = newTechnicalContentValue
            RaiseEvent LibrariesChanged(newTechnicalContentValue)
            UpdateUserPermissions() ' might have changed coming back
        End If

    End Sub

    ''' <summary>
    ''' Reads the user's permissions through ReturnAllLicenceInfo. Only when they differ from
    ''' PermissionsManager's current value does it update them and raise PermissionsChanged. A
    ''' missing value or any exception leaves permissions unchanged, and Exit Sub inside the Try
    ''' still runs the Finally close.
    ''' </summary>
    Private Sub UpdateUserPermissions()

        'receive flag that the permissions have changed
        Dim objService As New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
        Dim objUserLicence As QUAVOVEXSpecLicensingWebService.LicenceInfo = Nothing
        SetServiceClientCredentials(objService, m_objCurrentLicence.CurrentUser)

        OpenConnection(objService)
        Try
            objUserLicence = objService.ReturnAllLicenceInfo(m_objCurrentLicence.LicenceID, m_objCurrentLicence.CurrentUser.EmailAddress)

            If objUserLicence.CurrentUser.Permissions Is Nothing Then Exit Sub ' abort if user can not be found

            'Raise permissionsChanged event if user permissions has changed
        Catch ex1 As EndpointNotFoundException
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex1.Message)
            Exit Sub
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Exit Sub
        Finally
            CloseConnection(objService)
        End Try


        ' The comparison runs after Finally; every failure path has already left, so
        ' objUserLicence is set here.
        If PermissionsManager.SharedManager.UserPermissions <> objUserLicence.CurrentUser.Permissions Then
            PermissionsManager.SharedManager.UpdateUserPermissions(objUserLicence.CurrentUser.Permissions)
            RaiseEvent PermissionsChanged()
        End If


    End Sub

#End Region

#Region "Public Shared methods"

    ''' <summary>
    ''' Display name for four service library types. Any other type, including
    ''' CreateArchitectureSimple, gives an empty string.
    ''' </summary>
    Public Shared Function ReturnNameForLicenceCode(ByVal intCode As LibraryType) As String
        ' need a function to convert the type to the one used herein to tell the XML

        Select Case intCode
            Case QUAVOVEXSpecLicensingWebService.LibraryType.CreateArchitectureFull
                Return "Architecture"
            Case QUAVOVEXSpecLicensingWebService.LibraryType.CreateLandscape
                Return "Landscape"
            Case QUAVOVEXSpecLicensingWebService.LibraryType.CreateServices
                Return "Services"
            Case QUAVOVEXSpecLicensingWebService.LibraryType.CreateStructure
                Return "Structure"
            Case Else
                Return String.Empty
        End Select

    End Function
    ''' <summary>
    ''' Allows other pieces of functionality to take the logged in user class and generate a Web Service token
    ''' </summary>
    ''' <param name="objLicenceInfo">A LicenceInfo object that has a CurrentUser populated</param>
    ''' <returns>A string that is the converted web service wrapper</returns>
    Public Shared Function GetObfuscatedWebServiceToken(objLicenceInfo As LicenceInfo) As String
        Dim XDoc As XElement
        Try

            XDoc = <token>
                       <m><%= objLicenceInfo.MachineID %></m>
                       <l><%= objLicenceInfo.LicenceID %></l>
                       <ds><%= objLicenceInfo.DataSourceID %></ds>
                       <e><%= objLicenceInfo.CurrentUser.EmailAddress %></e>
                       <tc><%= objLicenceInfo.TechnicalContent %></tc>
                       <f><%= objLicenceInfo.Functionality %></f>
                       <s><%= objLicenceInfo.Special %></s>
                       <mn><%= Environment.MachineName %></mn>
                   </token>

            Return Obfuscator.Obfuscate(XDoc.ToString)

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Allows other pieces of functionality to take the logged in user details and generate a web site token
    ''' </summary>
    ''' <returns>A string that is the converted web site wrapper</returns>
    Public Shared Function GetObfuscatedWebSiteToken(strMachineKey As String, strLicenceKey As String, strDataSourceID As String, strUserAccountKey As String, intServiceLevel As Int32, _
                                                     Optional strSilentLoginBReg As String = "", Optional strSilentLoginCIS As String = "", Optional strAvailableContent As String = "") As String
        ' Builds the same kind of token from values the caller supplies. The optional strings
        ' default to empty, which produces empty elements, and any exception gives an empty
        ' string.
        Dim XDoc As XElement

        Try

            XDoc = <token>
                       <m><%= strMachineKey %></m>
                       <lic><%= strLicenceKey %></lic>
                       <ds><%= strDataSourceID %></ds>
                       <user><%= strUserAccountKey %></user>
                       <lvl><%= intServiceLevel %></lvl>
                       <breg><%= strSilentLoginBReg %></breg>
                       <cis><%= strSilentLoginCIS %></cis>
                       <avc><%= strAvailableContent %></avc>
                   </token>


            Return Obfuscator.Obfuscate(XDoc.ToString)

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Fills the token from a LicenceInfo: the email goes into the user element and
    ''' TechnicalContent into the level element. Errors give an empty string.
    ''' </summary>
    Public Shared Function GetObfuscatedWebSiteToken(objLicenceInfo As LicenceInfo) As String
        Try
            Return GetObfuscatedWebSiteToken(objLicenceInfo.MachineID, objLicenceInfo.LicenceID, objLicenceInfo.DataSourceID, objLicenceInfo.CurrentUser.EmailAddress, objLicenceInfo.TechnicalContent, objLicenceInfo.AvailableContent)

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            Return ""

        End Try
    End Function

    ''' <summary>
    ''' Returns an id built from the first connected adapter's MAC address, with colons removed so
    ''' six colon-separated pairs become twelve characters. The value is cached in m_strReturnUID so
    ''' later calls skip the adapter query. On a virtual machine a fixed value is set on every call,
    ''' so all virtual machines report the same id. An empty string means no address was found or
    ''' the query failed, and callers treat it as NoMacAddress.
    ''' </summary>
    Public Shared Function ReturnMachineUniqueID() As String
        ' Does all the process surrounding the MAC retrieval and storage
        ' stores final value as a class member so it is only done once

        If SilentLoginSettings.IsVirtualMachine Then
            m_strReturnUID = "AABBCCDDEEFF"
        End If


        If Not String.IsNullOrEmpty(m_strReturnUID) Then
            Return m_strReturnUID
        Else
            Try
                Dim query As New ManagementObjectSearcher("SELECT MACAddress From Win32_NetworkAdapter WHERE NetConnectionStatus = 2 OR NetConnectionStatus = 9")
                'NetConnectionStatus enumeration values ConnectedDisconnected (9), and Connected (2)

                Dim queryCollection As ManagementObjectCollection
                Dim objManagementObject As ManagementObject
                queryCollection = query.Get()


                ' Get the first connected adapter we can

                For Each objManagementObject In queryCollection


                    ' The first adapter with a non-empty MACAddress wins, in the order the query
                    ' returns them.
                    m_strReturnUID = objManagementObject("MACAddress")
                    If Not String.IsNullOrEmpty(m_strReturnUID) Then
                        m_strReturnUID = m_strReturnUID.Replace(":", "")
                        Exit For
                    End If

                Next

                ' return string.empty if we couldnt get a MAC address
                Return m_strReturnUID

            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                m_strReturnUID = String.Empty
            End Try

            Return m_strReturnUID
        End If
    End Function

    ''' <summary>
    ''' Checks an email and password with VerifyUserAccount, using a fresh client for each attempt;
    ''' the client opens on its first call. The loop ends when boolRetry is True, and only result
    ''' number 1011 sets it False, after a one-second pause. For example, three 1011 answers mean
    ''' calls at about 0, 1 and 2 seconds, and the third ends with False.
    ''' </summary>
    Public Shared Function CheckQUAVOVEXAccountCredentials(ByVal strEmail As String, ByVal strPassword As String) As Boolean
        Dim intRetries As Integer = 0
        Dim boolRetry As Boolean = True
        Dim boolResult As Boolean = False

        Dim objService As QUAVOVEXSpecLicensingWebService.PivotalLicensingWebServiceClient = Nothing

        Do
            boolRetry = True 'must be set to false to loop
            Try
                ' Set up the service to the correct endpoint (total name now set in app.config)
                objService = New PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)

                ' Add the credentials - in addition to the ones in the app.config file
                ' These are used to authenticate the user at first contact with the licensing service
                SetServiceClientCredentials(objService, New SeatInfo With {.EmailAddress = strEmail, _
                                                                            .Pass = strPassword})

                If Not objService Is Nothing Then
                    Dim objResult As ResultObj = objService.VerifyUserAccount(strEmail, strPassword)

                    ' A success sets the result and leaves boolRetry True, which ends the loop.
                    If Not objResult Is Nothing AndAlso objResult.Success Then
                        boolResult = True
                    ElseIf Not objResult Is Nothing AndAlso objResult.Number = 1011 Then
                        'Server issue - retry 1 sec apart
                        intRetries += 1
                        If intRetries < 3 Then
                            System.Threading.Thread.Sleep(1000)
                            boolRetry = False
                        End If

                    End If
                End If
            Catch ex As MessageSecurityException
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "MessageSecurityException " & ex.Message)

                'Possible security issue - should not retry.
                boolRetry = True
                boolResult = False

            Catch ex As Exception

                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "Unhandled Exception " & ex.Message)
                Throw ex

            Finally
                ' Finally runs on every pass, closing the client before the next attempt or before
                ' the exception leaves.
                CloseConnection(objService)

            End Try

        Loop Until boolRetry

        Return boolResult

    End Function

    ''' <summary>
    ''' Copies a service licence into the local LicenceInfo. The .Value reads throw when
    ''' TechnicalContent, Functionality, Special or EndDate is empty. That exception is logged and
    ''' copying stops, leaving the earlier fields set. Permissions alone fall back to 0.
    ''' </summary>
    Public Shared Sub PopulateFromWebServiceLicenceInfo(ByRef objWebServiceObject As QUAVOVEXSpecLicensingWebService.LicenceInfo, ByRef objSWObject As LicenceInfo)

        Try

            With objSWObject

                .LicenceID = objWebServiceObject.LicenceID
                .CompanyName = objWebServiceObject.CompanyName

                .TechnicalContent = objWebServiceObject.TechnicalContent.Value
                .Functionality = objWebServiceObject.Functionality.Value
                .Special = objWebServiceObject.Special.Value

                .ExpiryDate = objWebServiceObject.EndDate.Value
                .DataSourceID = objWebServiceObject.CustomerDataStoreId

                With .CurrentUser
                    .UserAccountID = objWebServiceObject.CurrentUser.UserAccountIDText
                    .DID = objWebServiceObject.CurrentUser.DID
                    .FirstName = objWebServiceObject.CurrentUser.FirstName
                    .SecondName = objWebServiceObject.CurrentUser.SecondName
                    .Permissions = If(objWebServiceObject.CurrentUser.Permissions, 0) ' replace an empty value with a zero
                End With


            End With
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' DateDiff by month counts calendar month boundaries, not whole months, so 31 January to 1
    ''' February gives 1. A missing date on either side gives Nothing.
    ''' </summary>
    Public Shared Function CalculateNoOfMonths(ByVal objStartDate As Date?, ByVal objEndDate As Date?) As Long?
        If objStartDate IsNot Nothing AndAlso objEndDate IsNot Nothing Then
            Return DateDiff(DateInterval.Month, objStartDate.Value, objEndDate.Value)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' True means only that a client for the configured endpoint name could be constructed; no
    ''' message is sent to the service. An endpoint error is logged, and any other exception simply
    ''' gives False.
    ''' </summary>
    Public Shared Function IsLicensingServiceAvailable() As Boolean
        Dim boolResult As Boolean = False

        ' quick-test that the service is a valid service otherwise return a meaningful error message
        Try
            ' Mono finds the endpoint's contract by scanning the loaded assemblies and fails once for
            ' each assembly whose types cannot load (WPF). It remembers each one, so trying again
            ' gets past them, and later clients find the contract at once.
            For Each objAssembly In AppDomain.CurrentDomain.GetAssemblies()
                Try
                    ' The first construction that does not throw ReflectionTypeLoadException ends
                    ' the loop. Any other exception escapes to the outer catches.
                    Dim objClient As New QUAVOVEXSpecLicensingWebService.PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
                    Exit For
                Catch exLoad As System.Reflection.ReflectionTypeLoadException
                End Try
            Next
            ' ignore the newServiceReference object generated by the constructor - doing a successful run with the New is enough. 
            Dim newServiceReference As New QUAVOVEXSpecLicensingWebService.PivotalLicensingWebServiceClient(OnlineResourceSettings.WebServiceEndpointName_Licencing)
            ' Reached only when the construction after the loop also succeeds.
            boolResult = True

        Catch ex As EndpointNotFoundException
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "Could not find licensing service" + ex.Message)
            boolResult = False

        Catch ex As Exception
            boolResult = False
        End Try

        Return boolResult
    End Function

    ''' <summary>
    ''' Sets the email as the user name and the password on the client credentials. This has to
    ''' happen before the first call opens the channel, because credentials cannot change
    ''' afterwards. Failures, such as a Nothing seat, are logged and leave the credentials unset.
    ''' </summary>
    Public Shared Sub SetServiceClientCredentials(ByRef objService As QUAVOVEXSpecLicensingWebService.PivotalLicensingWebServiceClient, objUserLicence As SeatInfo)

        ' 2013 - username is email, password is user password

        Try

            objService.ClientCredentials.UserName.UserName = objUserLicence.EmailAddress
            objService.ClientCredentials.UserName.Password = objUserLicence.Pass

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, "Error providing credentials for service " & ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the renewal address from settings; it is started through the renew delegate so the
    ''' caller does not wait.
    ''' </summary>
    Private Sub LoadRenewalPage()
        Process.Start(My.Settings.strRenewals)
    End Sub

    ''' <summary>
    ''' Opens the pre-renewal address from settings, also started through the renew delegate.
    ''' </summary>
    Private Sub LoadPrerenewalPage()
        Process.Start(My.Settings.strPrerenewal)
    End Sub

    ''' <summary>
    ''' Upgrades the stored encrypted settings once. The flag is set only after RunEncryptionUpgrade
    ''' returns, so an upgrade that throws is tried again on the next call.
    ''' </summary>
    Public Shared Sub DoEncryptionCheck()
        If Not LicensingSettings.HasUpgradedEncryption Then
            LicensingSettings.RunEncryptionUpgrade()
            LicensingSettings.HasUpgradedEncryption = True
        End If
    End Sub

#End Region

End Class
