''' <summary>
''' Holds the outcome of a licence check together with the licence's seats, product levels and
''' expiry. A shared factory builds a read-only licence, SetAvailableContent turns library
''' entitlements into a bit mask, and instances sort by their service-level text from ToString.
''' </summary>
Public Class LicenceInfo
    Implements IComparable

    ''' <summary>
    ''' <para>0 = 0k</para>
    ''' <para>1 = Browsing Session Booted, Needs closing</para>
    ''' <para>2 = Libraries changed, restart specforge</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum LicenceState
        Ok = 0
        Booted = 1
        LibrariesChanged = 2
        NoConnection = 3
    End Enum

    Public Enum ResultNumers
        Success = 1000
        RemindMeProblem = 1101
        VerificationEmailRequest = 1102
        CancelLogin = 1901
        ReadOnlyMode = 1902
        NoMacAddress = 1903
        ManageMyLicense = 1904
        LaunchAdminApp = 1905
        SeriousError = 1906
    End Enum

    Public Property Result_Success As Boolean
    Public Property Result_Number As ResultNumers
    Public Property Result_Message As String

    Public Property MachineID() As String
    Public Property LicenceID() As String
    Public Property CompanyName() As String
    Public Property CurrentUser() As SeatInfo
    Public Property SeatsInUse() As SeatInfo()

    Public Property NumberOfSeatsInUse() As Integer = 0
    'room for increasing number of product levels
    Public Property TechnicalContent() As Integer
    Public Property Functionality() As Integer
    Public Property Special() As Integer
    Public Property TotalSeats() As Integer
    Public Property ExpiryDate() As Date

    Public Property ReadOnlyMode() As Boolean
    Public Property DataSourceID() As String
    Public Property State As LicenceState = LicenceState.Ok

    Public Property AvailableContent As Integer

    ''' <summary>
    ''' Only CurrentUser (marked with DID "RO") and ReadOnlyMode are set, so Result_Success stays
    ''' False and all counts and levels stay zero.
    ''' </summary>
    Public Shared Function GetReadOnlyLicence() As LicenceInfo
        Dim LicInfo = New LicenceInfo
        Dim SeatInfo = New SeatInfo
        SeatInfo.DID = "RO"
        SeatInfo.EmailAddress = ""
        SeatInfo.FirstName = "Read Only"
        SeatInfo.SecondName = "Mode"

        LicInfo.CurrentUser = SeatInfo
        LicInfo.ReadOnlyMode = True
        Return LicInfo
    End Function

    ''' <summary>
    ''' Returning 1 for Nothing or a non-LicenceInfo object places this instance after it; two
    ''' licences order by their ToString text.
    ''' </summary>
    Public Function CompareTo(obj As Object) As Integer _
        Implements IComparable.CompareTo
        If obj Is Nothing Then
            Return 1
        End If

        Dim lic As LicenceInfo = TryCast(obj, LicenceInfo)
        If lic IsNot Nothing Then
            Return ToString().CompareTo(lic.ToString())
        Else
            Return 1
        End If
    End Function

    Public Sub SetAvailableContent(objLibraries As QUAVOVEXSpecLicensingWebService.LibraryInfoCollection)
        ' Reset first so that repeated calls rebuild the mask instead of adding to the previous
        ' one.
        AvailableContent = 0
        Dim libContent As Integer
        For Each [lib] In objLibraries.Libraries
            If [lib].HasLibrary = True Then
                ' Each held library's Name must parse as an integer bit index, or Convert.ToInt32
                ' throws; an index of 31 or more makes 2 ^ n too large for Integer.
                libContent = Convert.ToInt32([lib].Name)
                libContent = 2 ^ libContent

                ' For example, libraries named "0" and "2" give 1 Or 4 = 5; a repeated name sets
                ' the same bit again and changes nothing.
                AvailableContent = AvailableContent Or libContent
            End If

        Next
    End Sub

    Public Sub New()
        Result_Success = False
    End Sub

    Public Overrides Function ToString() As String
        ' Only TechnicalContent and TotalSeats feed this text, so CompareTo ignores all other
        ' fields.
        Return NorleZo.ServiceLevelUtil.GetServiceLevelString(TechnicalContent, TotalSeats)
    End Function

   
End Class
