Imports DorvaBex.Specification

''' <summary>
''' The user is a lightweight simple bean which holds the information about the current user and licence in the application.
''' </summary>
Public Class User

    ''' <summary>
    ''' Holds the email address of the user.
    ''' </summary>
    ''' <remarks>The email address of the user.</remarks>
    Public Property UserEmail() As String
        Get
            Return _UserEmail
        End Get
        Set(value As String)
            ' Setters assign directly with no comparison or OnPropertyChanged; User is not a spec
            ' object and its changes are not tracked.
            _UserEmail = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for UserEmail property.
    ''' </summary>
    ''' <remarks>Backing field for the UserEmail property.</remarks>
    Private _UserEmail As String

    ''' <summary>
    ''' Holds the user's ID.
    ''' </summary>
    ''' <remarks>The id of the user.</remarks>
    Public Property UserID() As String
        Get
            Return _UserID
        End Get
        Set(value As String)
            _UserID = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for the UserID.
    ''' </summary>
    ''' <remarks>Backing field for the UserID property.</remarks>
    Private _UserID As String

    ''' <summary>
    ''' Holds the licence ID of the user.
    ''' </summary>
    ''' <remarks>The licence of the user.</remarks>
    Public Property LicenceID() As String
        Get
            Return _LicenceID
        End Get
        Set(value As String)
            _LicenceID = value
        End Set
    End Property

    ''' <summary>
    ''' Backing field for the Licence Property.
    ''' </summary>
    ''' <remarks>Backing field for the Licence property.</remarks>
    Private _LicenceID As String

    ''' <summary>
    ''' Holds the service level of the user.
    ''' </summary>
    ''' <remarks>The servicelevel of the user.</remarks>
    Public Property ServiceLevel() As Integer
        Get
            Return _ServiceLevel
        End Get
        Set(value As Integer)
            _ServiceLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Back the ServiceLevel property.
    ''' </summary>
    ''' <remarks>backing for the ServiceLevel property.</remarks>
    Private _ServiceLevel As Integer

    ''' <summary>
    ''' This property constructor.
    ''' </summary>
    Public Sub New(ByVal strUserEmail As String, ByVal strUserID As String, ByVal strLicenseID As String, ByVal intServiceLevel As Integer)
        ' All four values are stored as given, with no check for Nothing, empty text or a
        ' ServiceLevel range. Setter order does not matter, as none has side effects.
        Me.UserEmail = strUserEmail
        Me.UserID = strUserID
        Me.LicenceID = strLicenseID
        Me.ServiceLevel = intServiceLevel
    End Sub

End Class
