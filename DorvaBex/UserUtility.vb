''' <summary>
''' Exposes shared read-only values taken from QUAVOVEXSpecMan.LoggedInUser, read anew on every
''' access and falling back to an empty string or zero when no user is logged in.
''' </summary>
Public MustInherit Class UserUtility

    ''' <summary>
    ''' gets logged-in users email address ID if posible.
    ''' </summary>
    ''' <value>returns email if possible.. otherwise.. returns emtpy string</value>
    Public Shared ReadOnly Property LoggedInUserID As String
		Get
			Dim result As String = ""
			Dim loggedInUer As User = QUAVOVEXSpecMan.LoggedInUser
			If loggedInUer IsNot Nothing Then
				result = loggedInUer.UserEmail
			End If
			Return result
		End Get
	End Property

	''' <summary>
	''' Returns the user's UserID, while LoggedInUserID returns the email.
	''' </summary>
	Public Shared ReadOnly Property LoggedInUserAlias As String
		Get
			Dim result As String = ""

			Dim loggedInUser As User = QUAVOVEXSpecMan.LoggedInUser
			If loggedInUser IsNot Nothing Then
				result = loggedInUser.UserID
			End If

			Return result
		End Get
	End Property

	Public Shared ReadOnly Property LoggedInServiceLevel As Integer
		Get
			Dim result As Integer = 0

			Dim loggedInUser As User = QUAVOVEXSpecMan.LoggedInUser
			If loggedInUser IsNot Nothing Then
				result = loggedInUser.ServiceLevel
			End If

			Return result
		End Get
	End Property

End Class
