''' <summary>
''' Holds one user's account identifier, email, pass, names and DID, plus an integer permissions
''' value that starts at zero.
''' </summary>
Public Class SeatInfo


#Region "Public Properties"

    Public Property UserAccountID As String = String.Empty
    Public Property EmailAddress As String
    Public Property Pass As String
    Public Property FirstName As String
    Public Property SecondName As String
    Public Property DID As String
    Public Property Permissions As Integer = 0

#End Region

End Class
