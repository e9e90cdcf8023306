' Models one diagnostic check and runs it. GetDiagnosticTests builds a fixed list of five checks.
' Each pairs a display Setting with a Subject object whose runtime type has to match
' DiagnosticTestType: a DirectoryInfo for Folder, a Uri for WebSite, a service client for
' WebService. ExecuteTest dispatches on that type to a private check, which casts Subject back and
' writes Status and FailureReason. Both of those raise change notification, so bound views update
' as each check finishes.
Namespace AboutApp.ViewModel
Public Class DiagnosticTestViewModel
  Inherits ViewModelBase

  Enum enumDiagnosticTestTypes
    WebSite
    WebService
    Folder
  End Enum

  ''' <summary>
  ''' NotScheduled marks a check that is listed but not run, and Pending is set before a run. Passed
  ''' and Failed are the outcomes the checks write.
  ''' </summary>
  Enum enumDiagnosticStatusTypes
    NotScheduled
    Pending
    Running
    Passed
    Failed
  End Enum


  Public Property Name As String
    Get
      Return m_strName
    End Get
    Set(value As String)
      m_strName = value
      OnPropertyChanged("Name")
    End Set
  End Property
  Private m_strName As String

  Public Property Status As enumDiagnosticStatusTypes
    Get
      Return m_objStatus
    End Get
    Set(value As enumDiagnosticStatusTypes)
      m_objStatus = value
      OnPropertyChanged("Status")
      ' StatusText is derived from the status field, so its notification has to be raised here
      ' alongside Status, or the displayed text would stay stale.
      OnPropertyChanged("StatusText")
    End Set
  End Property
  Private m_objStatus As enumDiagnosticStatusTypes

  Public ReadOnly Property StatusText As String
    Get
      ' NotScheduled shows as a dash, and every other value shows its enum name, so Failed
      ' displays as "Failed".
      Select Case m_objStatus
        Case enumDiagnosticStatusTypes.NotScheduled
          Return "-"
        Case Else
          Return m_objStatus.ToString
      End Select
    End Get
  End Property

  Public Property FailureReason As String
    Get
      Return m_objFailureReason
    End Get
    Set(value As String)
      m_objFailureReason = value
      OnPropertyChanged("FailureReason")
    End Set
  End Property
  Private m_objFailureReason As String


  Public Property Setting As String
    Get
      Return m_strSetting
    End Get
    Set(value As String)
      m_strSetting = value
      OnPropertyChanged("Setting")
    End Set
  End Property
  Private m_strSetting As String

  Public Property DiagnosticTestType As enumDiagnosticTestTypes
    Get
      Return m_objDiagnosticTestType
    End Get
    Set(value As enumDiagnosticTestTypes)
      m_objDiagnosticTestType = value
      OnPropertyChanged("DiagnosticTestType")
    End Set
  End Property
  Private m_objDiagnosticTestType As enumDiagnosticTestTypes

  ''' <summary>
  ''' Each check casts this with TryCast, so a mismatched type yields Nothing instead of an
  ''' exception. The Folder and WebSite checks then fail, while the WebService check skips the ping
  ''' and passes.
  ''' </summary>
  Public Property Subject As Object
    Get
      Return m_objSubject
    End Get
    Set(value As Object)
      m_objSubject = value
      OnPropertyChanged("Subject")
    End Set
  End Property
  Private m_objSubject As Object

  Public Sub New()
    ' Do nothing
  End Sub

  ''' <summary>
  ''' Builds a fresh list on every call, creating new client and Uri objects each time, in a fixed
  ''' order that the diagnostics page shows as it is. If a URL setting is malformed, the Uri
  ''' constructor throws UriFormatException and no list is returned.
  ''' </summary>
  Public Shared Function GetDiagnosticTests() As DiagnosticTestViewModel()
    Dim objTests As New List(Of DiagnosticTestViewModel)
    Dim objTest As DiagnosticTestViewModel

    ''Test 1. Resources folder
    objTest = New DiagnosticTestViewModel
    With objTest
      .Name = "Resources folder"
      ' Setting is only the text shown to the user; Subject is what TestFolder actually inspects.
      .Setting = ApplicationInfo.DirectoryPath & "\Resources"
      .Subject = New IO.DirectoryInfo(ApplicationInfo.DirectoryPath & "\Resources")
      .DiagnosticTestType = enumDiagnosticTestTypes.Folder
    End With
    objTests.Add(objTest)

    ''Test 2. QUAVOVEX Online Service
    Dim objCAWSServiceClient = New ElteNex.QUAVOVEXOnlineService.CAWSServiceClient(
      ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService
    )
    objTest = New DiagnosticTestViewModel
    With objTest
      .Name = "QUAVOVEX Online Service"
      ' The client itself becomes the Subject so that TestWebService can call its ping operation,
      ' while Setting shows the endpoint address the client was built with.
      .Setting = objCAWSServiceClient.Endpoint.Address.Uri.ToString
      .Subject = objCAWSServiceClient
      .DiagnosticTestType = enumDiagnosticTestTypes.WebService
    End With
    objTests.Add(objTest)

    ''Test 3. QUAVOVEX Licensing Service
    Dim objPivotalLicensingWebServiceClient = New NorleZo.QUAVOVEXSpecLicensingWebService.PivotalLicensingWebServiceClient(
      ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_Licencing
    )
    objTest = New DiagnosticTestViewModel
    With objTest
      .Name = "QUAVOVEX Licensing Service"
      .Setting = objPivotalLicensingWebServiceClient.Endpoint.Address.Uri.ToString
      ' Only the endpoint URI is kept, so this service is probed by TestWebsite with a plain HTTP
      ' request rather than through an operation of its client.
      .Subject = objPivotalLicensingWebServiceClient.Endpoint.Address.Uri
      .DiagnosticTestType = enumDiagnosticTestTypes.WebSite
    End With
    objTests.Add(objTest)


    '' Test 4. QUAVOVEX Guidance 
    objTest = New DiagnosticTestViewModel
    With objTest
      .Name = "QUAVOVEX Guidance"
      .Setting = ElteNex.Settings.OnlineResourceSettings.QUAVOVEXGuidanceURL
      .Subject = New Uri(ElteNex.Settings.OnlineResourceSettings.QUAVOVEXGuidanceURL)
      .DiagnosticTestType = enumDiagnosticTestTypes.WebSite
    End With
    objTests.Add(objTest)


    ''Test 5. QUAVOVEX Plus
    objTest = New DiagnosticTestViewModel
    With objTest
      .Name = "QUAVOVEX Plus"
      .Setting = ElteNex.Settings.QUAVOVEXPlus.QUAVOVEXPlusURL
      .Subject = New Uri(ElteNex.Settings.QUAVOVEXPlus.QUAVOVEXPlusURL)
      .DiagnosticTestType = enumDiagnosticTestTypes.WebSite
    End With
    objTests.Add(objTest)

    Return objTests.ToArray

  End Function


  ''' <summary>
  ''' Runs the check matching DiagnosticTestType, and the three Case branches cover every enum
  ''' value. Afterwards, every time, a collection of all generations is forced.
  ''' </summary>
  Public Sub ExecuteTest()

    Select Case DiagnosticTestType
      Case enumDiagnosticTestTypes.Folder
        TestFolder()
      Case enumDiagnosticTestTypes.WebSite
        TestWebsite()
      Case enumDiagnosticTestTypes.WebService
        TestWebService()
    End Select

    System.GC.Collect(System.GC.MaxGeneration)

  End Sub


  ''' <summary>
  ''' Fails early when Subject is not a DirectoryInfo or the folder is missing. The result of
  ''' GetAccessControl is discarded; the call only shows whether reading the folder's security
  ''' throws UnauthorizedAccessException, which is logged and reported. Other exceptions are not
  ''' caught here and propagate to the caller with Status unchanged.
  ''' </summary>
  Private Sub TestFolder()
    Dim objFolder = TryCast(Subject, IO.DirectoryInfo)

    If objFolder IsNot Nothing Then
      If objFolder.Exists = False Then
        Status = enumDiagnosticStatusTypes.Failed
        FailureReason = "Folder does not exist"
        Return
      End If

      Try
        objFolder.GetAccessControl()

      Catch ex As UnauthorizedAccessException
        QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorMessage, ex.Message)
        Status = enumDiagnosticStatusTypes.Failed
        FailureReason = ex.Message
        Return
      End Try
    Else
      Status = enumDiagnosticStatusTypes.Failed
      FailureReason = "Folder invalid"
      Return
    End If

    ' Reached only when the folder exists and the access check did not throw.
    Status = enumDiagnosticStatusTypes.Passed

  End Sub

  Private Sub TestWebsite()
    Dim objRequest As System.Net.HttpWebRequest = Nothing
    Dim objResponse As System.Net.HttpWebResponse = Nothing
    Dim objURL = TryCast(Subject, Uri)

    Try
      Dim objWebProxy = ElteNex.Settings.ProxySettings.GetProxyServerFromSettings

      If objURL IsNot Nothing Then
        objRequest = DirectCast(System.Net.WebRequest.Create(objURL), System.Net.HttpWebRequest)
        objRequest.Proxy = objWebProxy
        ' Turning KeepAlive off and bypassing the cache makes each run open a new connection and
        ' fetch from the server, so a cached copy cannot make an unreachable site pass.
        objRequest.KeepAlive = False
        objRequest.UserAgent = "BRIROVIO Enterprises"
        objRequest.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.BypassCache)
        ' GetResponse throws WebException for error statuses such as 404 or 500, so those land in
        ' the Catch. The check below handles success responses other than OK; for example, a 204
        ' fails with "Status code: NoContent".
        objResponse = DirectCast(objRequest.GetResponse(), System.Net.HttpWebResponse)

        If objResponse.StatusCode <> System.Net.HttpStatusCode.OK Then
          Status = enumDiagnosticStatusTypes.Failed
          FailureReason = "Status code: " & objResponse.StatusCode.ToString
        Else
          Status = enumDiagnosticStatusTypes.Passed
        End If
      Else
        Status = enumDiagnosticStatusTypes.Failed
        FailureReason = "Invalid URL"
      End If

    Catch ex As Exception
      QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorMessage, ex.Message)
      Status = enumDiagnosticStatusTypes.Failed
      ' The URL goes on its own line above the exception message.
      FailureReason = objURL.ToString & vbCrLf & ex.Message
    Finally
      ' Runs on every path: the response is closed to release its connection and the request is
      ' aborted, so nothing stays open between repeated runs.
      If objResponse IsNot Nothing Then
        objResponse.Close()
        objResponse = Nothing
      End If

      If objRequest IsNot Nothing Then
        objRequest.Abort()
        objRequest = Nothing
      End If
    End Try
  End Sub


  ''' <summary>
  ''' Pings the service and has NextGenServicesPingTestResult compare the server's minimum client
  ''' version with this application. Any exception from the call, such as a network or service
  ''' fault, is logged and becomes the failure reason.
  ''' </summary>
  Private Sub TestWebService()
    Dim objWebService = TryCast(Subject, ElteNex.QUAVOVEXOnlineService.CAWSServiceClient)

    If objWebService IsNot Nothing Then
      Try

        Dim objWebServiceInfo = objWebService.PingWebService2()
        Dim objPingResult = New ElteNex.Util.NextGenServicesPingTestResult(
          objWebServiceInfo.ServiceVersion,
          objWebServiceInfo.MinimumClientVersion
        )

        If objPingResult.IsCorrectClientVersion = False Then
          Status = enumDiagnosticStatusTypes.Failed
          ' The message gives both the version the service requires and the version of the running
          ' application.
          FailureReason = "The required version of the " & ApplicationInfo.ProductName & _
            " client is " & objPingResult.RequiredClientVersion & _
            " but you are using version " & ElteNex.Util.NextGenServicesPingTestResult.ApplicationVersion & "."
          Return
        End If

      Catch ex As Exception
        QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.ErrorMessage, ex.Message)
        Status = enumDiagnosticStatusTypes.Failed
        FailureReason = ex.Message
        Return
      End Try
    End If

    Status = enumDiagnosticStatusTypes.Passed

  End Sub
End Class
End Namespace
