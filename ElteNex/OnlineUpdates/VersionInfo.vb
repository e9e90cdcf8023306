' Asks an online update web service for every product version it knows and picks the entry whose
' name matches the running application, packaging that entry as a VersionInfo. CheckForUpdates
' builds the SOAP authentication header and starts an asynchronous GetAllVersions call, passing
' the caller's delegate along as the call's user state. GetAllVersionsCompleted later scans the
' results, fills a VersionInfo from the first matching product and hands it, or Nothing, back
' through that delegate. SoftwareUpdateAvailable then compares the online version with the running
' one.
Imports System.Web.Services
Imports ElteNex.OnlineUpdateWebReference
Imports System.Security
Imports QUAVOVEXLogging

Namespace OnlineUpdates
Public Class VersionInfo

#Region "Definitions"
    ''' <summary>
    ''' The callback receives Nothing when no product name matched or when reading the service
    ''' result threw.
    ''' </summary>
    Public Delegate Sub RetrievedOnlineUpdatesDelegate(ByVal objVersionInfo As VersionInfo)

#End Region

#Region "Constructors"

#End Region

#Region "Attributes"
    Private m_strUpdateURL As String = ""
    Private m_strInfoURL As String = ""
    Private m_strCurrentVersionNumber As String = ""
    Private m_strRequiredVersionNumber As String = ""
    Private m_strDataRequiredversionNumber As String = ""
    Private m_pdtProductinfo As ProductType = Nothing
    ''' <summary>
    ''' DataFiles and the Data_ fields below are not filled in by GetAllVersionsCompleted; they stay
    ''' at their initial values unless set through their properties.
    ''' </summary>
    Private m_pdtDataFiles As TheFiles() = Nothing


    Private m_dataDataNumber As String = ""
    Private m_dataIssuedStamp As String = ""
    Private m_dataModifiedDate As String = ""

#End Region

#Region "Events"

#End Region

#Region "Methods"

    Public Property Productinfo() As ProductType
        Get
            Return m_pdtProductinfo
        End Get
        Set(ByVal value As ProductType)
            m_pdtProductinfo = value
        End Set
    End Property

    Public Property CurrentVersionNo() As String
        Get
            Return m_strCurrentVersionNumber
        End Get
        Set(ByVal value As String)
            m_strCurrentVersionNumber = value
        End Set
    End Property

    Public Property UpdateURL() As String
        Get
            Return m_strUpdateURL
        End Get
        Set(ByVal value As String)
            m_strUpdateURL = value
        End Set
    End Property

    Public Property InfoURL() As String
        Get
            Return m_strInfoURL
        End Get
        Set(ByVal value As String)
            m_strInfoURL = value
        End Set
    End Property

    Public Property RequiredVersion() As String
        Get
            Return m_strRequiredVersionNumber
        End Get
        Set(ByVal value As String)
            m_strRequiredVersionNumber = value
        End Set
    End Property

    Public Property DataFiles() As TheFiles()
        Get
            Return m_pdtDataFiles
        End Get
        Set(ByVal value As TheFiles())
            m_pdtDataFiles = value
        End Set
    End Property

    Public Property Data_DataNumber() As String
        Get
            Return m_dataDataNumber
        End Get
        Set(ByVal value As String)
            m_dataDataNumber = value
        End Set
    End Property

    Public Property Data_IssuedStamp() As String
        Get
            Return m_dataIssuedStamp
        End Get
        Set(ByVal value As String)
            m_dataIssuedStamp = value
        End Set
    End Property

    Public Property Data_ModifiedDate() As String
        Get
            Return m_dataModifiedDate
        End Get
        Set(ByVal value As String)
            m_dataModifiedDate = value
        End Set
    End Property

    Public Property Data_RequiredVersion() As String
        Get
            Return m_strDataRequiredversionNumber
        End Get
        Set(ByVal value As String)
            m_strDataRequiredversionNumber = value
        End Set
    End Property

    Public ReadOnly Property SoftwareUpdateAvailable() As Boolean
        Get
            ' Version throws if either string is not a valid version, so an empty CurrentVersionNo
            ' makes this getter throw.
            Dim runningVersion As New Version((System.Windows.Forms.Application.ProductVersion))
            Dim onlineVersion As New Version(Me.CurrentVersionNo)

            Return runningVersion.CompareTo(onlineVersion) < 0
        End Get
    End Property

#End Region

#Region "Shared Methods"
    Public Shared Sub CheckForUpdates(ByVal objDelegate As RetrievedOnlineUpdatesDelegate, ByVal strLicenseID As String)
        Dim ws As New OnlineUpdateWebReference.Service
        Dim soapAuth As New OnlineUpdateWebReference.clsSoapHeaderAuth

        Dim user As String, pass As String
        Dim licenceID As String = ""
        ' The service credentials and the license ID are sent as Base64 of their ASCII bytes; an
        ' empty or null license ID is sent as an empty KeyString.
        user = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes("<service-username>"))
        pass = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes("<service-password>"))

        If Not String.IsNullOrEmpty(strLicenseID) Then
            licenceID = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(strLicenseID))
        End If

        With soapAuth
            .Username = user
            .Password = pass
            .KeyString = licenceID
            ' If reading the product name throws, the exception is swallowed and ProductName stays
            ' unset in the header, but the request is still sent.
            Try
                .ProductName = Application.ProductName
            Catch ex As Exception
            End Try

        End With


        ws.clsSoapHeaderAuthValue = soapAuth
        ws.Proxy = System.Net.WebRequest.DefaultWebProxy
        ' The handler is shared and attached to this proxy instance only; each call to
        ' CheckForUpdates creates its own proxy and handler.
        AddHandler ws.GetAllVersionsCompleted, AddressOf GetAllVersionsCompleted

        ' The delegate travels as the async user state, which is how the shared completion handler
        ' finds out whom to notify.
        ws.GetAllVersionsAsync(objDelegate)
    End Sub

    Private Shared Sub GetAllVersionsCompleted(ByVal sender As Object, ByVal e As GetAllVersionsCompletedEventArgs)
        Dim objVersionInfo As VersionInfo = Nothing
        Try

            ' If the call failed, reading e.Result throws; the exception is logged and
            ' objVersionInfo stays Nothing.
            For Each objProductType As OnlineUpdateWebReference.ProductType In e.Result
                ' The name match ignores case, and Exit For keeps only the first match.
                If String.Compare(objProductType.Name, Application.ProductName, True) = 0 Then
                    objVersionInfo = New VersionInfo
                    objVersionInfo.Productinfo = objProductType
                    objVersionInfo.CurrentVersionNo = objProductType.Version
                    objVersionInfo.RequiredVersion = objProductType.RequiredVersion

                    objVersionInfo.UpdateURL = objProductType.URLDownload
                    objVersionInfo.InfoURL = objProductType.URLInfo
                    Exit For
                End If
            Next

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try

        ' The delegate is always invoked, whether the lookup succeeded, found nothing or failed.
        TryCast(e.UserState, VersionInfo.RetrievedOnlineUpdatesDelegate).Invoke(objVersionInfo)
    End Sub
#End Region

End Class

End Namespace
