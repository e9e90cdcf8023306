Imports System.Linq
Imports System.Configuration
Imports DevComponents.DotNetBar
Imports ElteNex.Settings
Imports ElteNex.Util
Imports DorvaBex
Imports DorvaBex.OfficeMasters
Imports LorneTro.Smo
Imports NorleZo
Imports ServiceMessages
Imports DorvaBex.Indexer
Imports ElteNex.Define
Imports ElteNex.Authentication
Imports QUAVOVEXLogging


Partial Public Class QUAVOVEXFatController
    Implements IDisposable
    Implements INBSUIManager

#Region "Member Variables"

    Private ReadOnly timeout As Integer = 6000

#End Region

#Region "Initialisation"

    Public Sub New(ByVal objOwner As frmMain)

        ' Save a reference to the main form.
        m_objOwner = objOwner

        ' Set the static instance of the fat controller.
        m_objSharedFatController = Me

        'Check if Permissive SSL Certificate policies exist
        If ConfigurationManager.AppSettings("PcpSubjects") IsNot Nothing Then
            ' Enacted only when the PcpSubjects setting is present; without the key this call
            ' is skipped.
            PermissiveCertificatePolicy.Enact()
        End If

        ' Initialise logging
        Logging.WriteLogEntry(Logging.enumItemSeverity.Information, "Initialising Fat Controller")

        ' Add this instance as an observer for the notification centre.
        NotificationCentre.DefaultCentre.AddObserver(Me, AddressOf NotificationReceived)

        ' Set splash screen status message
        SplashScreenManager.ShowSplashScreenMessage("Initialising components")

        'Set ProxySSL Server on startup
        Net.WebRequest.DefaultWebProxy = (ProxySettings.GetProxyServerFromSettings())

        ' Create the various managers.
        m_objQUAVOVEXNavigatorManager = New QUAVOVEXNavigatorManager(m_objOwner.UcQUAVOVEXNavigator1) ' Create a new QUAVOVEX Navigator Manager and assign it the new Navigator UI object.
        m_objQUAVOVEXGuidanceManager = New QUAVOVEXGuidanceManager(m_objOwner)
        m_objProjectNavigatorManager = New ProjectNavigatorManager(m_objOwner.UcProjectNavigator1, m_objOwner.UcJobDetails1) ' Create a new project navigator manager and assign it the new project navigator UI object.
        m_objDocumentTabManager = New DocumentTabManager(m_objOwner.BarDocuments) ' Create a new tab manager and assign the top level container we want to manage.
        m_objQUAVOVEXPlusManager = New QUAVOVEXPlusManager(m_objOwner)
        m_objBackStageManager = New BackStageManager(m_objOwner)
        m_objReportManager = New ReportManager(m_objOwner)
        m_objRevisionsManager = New RevisionsManager(m_objOwner, GetSaveAll())
        m_objLicensingManager = New LicensingManager(m_objOwner)
        m_objOfficeValuesManager = New OfficeValuesManager(m_objOwner)
        m_objValidateManager = New ValidateManager(m_objOwner)
        m_objOfficeMastersManager = New OfficeMastersManager(m_objOwner)
        ' Has to be assigned here, because the field is ReadOnly.
        _indexService = New IndexService

        'Initialize the Analytics Tracking
        QuadaTix.StatLogger.Initialize(My.Application.Info.ProductName, My.Application.Info.Version.ToString, True)
        JalriVik.Insights.Client.Telemetry.Initialize(My.Application.Info.Version.ToString, My.Application.Info.ProductName)

        'Create SmoImporter instances
        m_objSmoImporter = New SmoImporter()

        ' Plug in the commands that the various managers will need.
        InitialiseCommands()
        ' This has to follow the creation of every manager above, because the commands are
        ' plugged into those managers.
        HookUpCommands()

        ' Hook up various event handlers.
        AddHandler m_objLicensingManager.ConnectionLost, AddressOf m_objLicensingManager_ConnectionLost
        ' Attached through a lambda, so unlike the other handlers it cannot be detached later
        ' with RemoveHandler.
        AddHandler m_objLicensingManager.LicenseDisconnected, Sub() m_objLicensingManager_LicenseDisconnected()
        AddHandler m_objLicensingManager.PermissionsChanged, AddressOf m_objLicensingManager_PermissionsChanged
        AddHandler m_objLicensingManager.LibrariesChanged, AddressOf m_objLicensingManager_LibrariesChanged
        AddHandler m_objQUAVOVEXPlusManager.AddQUAVOVEXPlusProduct, AddressOf m_objQUAVOVEXPlusManager_AddQUAVOVEXPlusProduct

        ' Initialise save reminders.
        Dim bEnableSaveReminders As Boolean = BasicSettings.EnableSaveReminders
        Dim dblSaveReminderPeriod As Double = BasicSettings.SaveReminderPeriod
        SaveReminderManagerFactory.Initialise(bEnableSaveReminders, dblSaveReminderPeriod, objOwner, GetSaveAll())

        ' Set splash screen status message
        SplashScreenManager.ShowSplashScreenMessage("Connecting to web services")

        ' Test if the spec service is alive and connected to the Internet.
        m_objPingTestResults = NextGenServicesPingTestResult.PingTestWebService()

        ' Check if the licensing service is available.
        m_boolIsLicensingServiceAvail = LicensingManager.IsLicensingServiceAvailable()

        ' Set splash screen status message
        SplashScreenManager.ShowSplashScreenMessage("Checking for service messages")

        ' Check for service messages.
        m_colMessages = ServiceMessages.ServiceMessageManager.GetMessages()

        'Set splash screen status message
        SplashScreenManager.ShowSplashScreenMessage("Starting")

    End Sub

#Region "Member Variables"

    ' Whether to handle any command line arguments.
    Private m_bHandledCommandLineArgs As Boolean = False

    ' Whether the licensing service is available.
    Private m_boolIsLicensingServiceAvail As Boolean = False

    ' Whether to block the software from loading due to service message.
    Private m_boolBlockSoftware As Boolean = False

#End Region

#End Region

#Region "Hide Me.CurrentDocument"

    ''' <summary>
    ''' The constructor stores each new controller here, so this returns the most recently
    ''' constructed one.
    ''' </summary>
    Public Shared ReadOnly Property SharedController As QUAVOVEXFatController
        Get
            Return m_objSharedFatController
        End Get
    End Property

    Public ReadOnly Property OwningForm As frmMain
        Get
            Return m_objOwner
        End Get
    End Property

    Public ReadOnly Property SpecMan As QUAVOVEXSpecMan
        Get
            Return m_objSpecMan
        End Get
    End Property

    Public ReadOnly Property LicenseInfo As LicenceInfo
        Get
            Return m_objLicenceInfo
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Never throws: it gives "No file open" when no specification is loaded, and "Unknown",
    ''' with the error logged, when reading the URL fails.
    ''' </summary>
    Public ReadOnly Property SpecURL As String
        Get
            Try
                If m_objSpec IsNot Nothing Then
                    Return m_objSpec.URL
                Else
                    Return "No file open"
                End If
            Catch ex As Exception
                ' The exception is logged and swallowed so that callers always get a string
                ' back.
                Logging.WriteLogEntry(ex)
                Return "Unknown"
            End Try
        End Get
    End Property

#Region "Command Line Arguments"

    ''' <summary>
    ''' Shared, so it can run before any controller has been constructed.
    ''' </summary>
    Public Shared Sub ParseCommandLineArgumentsOnStartup()

        Try

            ' Get the command line arguments.
            Dim arrArgs() As String = My.Application.CommandLineArgs.ToArray

            ' Only a call with exactly one argument is examined; with none or with several,
            ' the backup server setting is left as it was.
            If arrArgs.Length = 1 Then
                ' Only support one at the moment.

                If (String.Compare(arrArgs(0), "/backupserver", True) = 0) Then
                    OnlineResourceSettings.UseBackUpServer = True ' Override any previous value specified on the command line.
                End If
            End If
        Catch ex As Exception
            ' Only the message is logged, as a warning, and startup carries on with the
            ' settings unchanged.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try

    End Sub

#End Region

End Class
