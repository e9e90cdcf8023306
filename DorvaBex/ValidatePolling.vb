' Records one validation polling run: who started it, when, on which server and whether it has
' finished. CreateNewValidatePolling gives each run a new Guid, and that id alone decides
' equality, the hash and the entity key. Each setter raises OnPropertyChanged with the previous
' value, and only when the value actually changes.
Imports JalriVik.Search

Public Class ValidatePolling : Inherits QUAVOVEXSpecObject

#Region "Class Attributes"
    Private m_objValidatePollingID As Guid
    Private m_strStartedByUserID As String
    Private m_objStartDate As Date?
    ''' <summary>
    ''' Nullable, so besides True and False it can hold no value at all.
    ''' </summary>
    Private m_bComplete As Boolean?
    Private m_strServerID As String
#End Region

#Region "Class Creator"

    ''' <summary>
    ''' Creates a new instance of a ValidatePolling
    ''' </summary>
    ''' <param name="objParent">The parent specification</param>
    ''' <returns></returns>
    Public Shared Function CreateNewValidatePolling(ByVal objParent As QUAVOVEXSpecObject) As ValidatePolling
        'Creates a new entity setting the defaults as required
        Return New ValidatePolling With {.ParentSpec = objParent, .ValidatePollingID = Guid.NewGuid()}
    End Function

#End Region

#Region "Public Properties"
    Public Property ValidatePollingID() As Guid
        Get
            Return m_objValidatePollingID
        End Get
        Set(ByVal value As Guid)
            If value <> m_objValidatePollingID Then
                Dim existing As Guid = m_objValidatePollingID
                m_objValidatePollingID = value
                OnPropertyChanged("ValidatePollingID", existing)
            End If
        End Set
    End Property


    Public Property StartedByUserID() As String
        Get
            Return m_strStartedByUserID
        End Get
        Set(ByVal value As String)
            If value <> m_strStartedByUserID Then
                Dim existing As String = m_strStartedByUserID
                m_strStartedByUserID = value
                OnPropertyChanged("StartedByUserID", existing)
            End If
        End Set
    End Property


    Public Property StartDate() As Date?
        Get
            Return m_objStartDate
        End Get
        Set(ByVal value As Date?)
            ' Nullable Equals counts two empty dates as equal and a set date as unequal to an
            ' empty one, so setting or clearing the date raises a notice but assigning the same
            ' value again does not.
            If Not m_objStartDate.Equals(value) Then
                Dim existing As Date? = m_objStartDate
                m_objStartDate = value
                OnPropertyChanged("StartDate", existing)
            End If
        End Set
    End Property


    Public Property Complete() As Boolean?
        Get
            Return m_bComplete
        End Get
        Set(ByVal value As Boolean?)
            If Not m_bComplete.Equals(value) Then
                Dim existing As Boolean? = m_bComplete
                m_bComplete = value
                OnPropertyChanged("Complete", existing)
            End If
        End Set
    End Property


    Public Property ServerID() As String
        Get
            Return m_strServerID
        End Get
        Set(ByVal value As String)
            If value <> m_strServerID Then
                Dim existing As String = m_strServerID
                m_strServerID = value
                OnPropertyChanged("ServerID", existing)
            End If
        End Set
    End Property
#End Region

#Region "Operator Overides"

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        ' Another runtime type, subclasses included, uses the base comparison; past this check obj
        ' has this exact type.
        If obj.GetType() IsNot [GetType]() Then
            Return MyBase.Equals(obj)
        End If

        If Not TypeOf obj Is ValidatePolling Then
            Return MyBase.Equals(obj)
        End If

        ' Only the polling ids are compared; user, start date, server and completion are ignored.
        Return Object.Equals(ValidatePollingID, obj.ValidatePollingId)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return ValidatePollingID.GetHashCode()
    End Function

#End Region

#Region "Key"

    Protected Friend Overrides ReadOnly Property EntityKey As Int32
        Get
            ' Type name and polling id joined with | and hashed, as in ValidatePolling|guid, so
            ' the key stays stable while the id is unchanged.
            Return (Me.GetType.Name & "|" & ValidatePollingID.ToString).GetHashCode
        End Get
    End Property

#End Region

End Class
