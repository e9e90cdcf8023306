Public Class PermissionsManager

    ' This class will manage the access to functions and information
    ' within the software depending on who is logged on

#Region "Variables, Constants and Types"

#Region "Private Constants"

    ''' <summary>
    ''' Zero sets no Actions bit, so every Can property returns False. It is not negative, so none
    ''' of them throws.
    ''' </summary>
    Private Const kDEFAULT_PERMISSIONS As Integer = 0

#End Region

#Region "Public Types"

    ' Define the functions to be controlled for 'office masters'
    Public Enum Actions As Integer
        ''' <summary>
        ''' Each value is a separate bit, so permissions combine with Or. For example, 1 Or 4 = 5
        ''' grants OfficeMaster and UpdateSpec and nothing else.
        ''' </summary>
        OfficeMaster = 1
        Notes = 2
        UpdateSpec = 4
        UpdateOfficeMasters = 8
        UpdateRecieveUpdates = 16
    End Enum

#End Region

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' A negative value means not yet set, and every Can property then throws. The check matters
    ''' because -1 has every bit set, so each And test would otherwise return True.
    ''' </summary>
    Property UserPermissions As Integer = -1

#End Region

#Region "Public Methods"


    Sub New()

        ' Clear permissions
        UserPermissions = -1

    End Sub
    ' Set the permissions for the master user in the sections file.
    ' This will be the lowest current user permissions
    ' unless changed by an update of permissions within the program
    ' for the user

    Public Sub UpdateUserPermissions(intPermissions As Integer)

        ' This writes to the shared instance, not Me, so SharedManager must have been read at
        ' least once before this call. A negative value puts the manager back into the
        ' uninitialised state.
        m_objSharedManager.UserPermissions = intPermissions

    End Sub
    Public Sub SetDefaultPermissions()

        m_objSharedManager.UserPermissions = kDEFAULT_PERMISSIONS

    End Sub


#End Region

#Region "Public Shared Methods"

    ' Define a private variable for the shared instance of the Permissions manager
    Private Shared m_objSharedManager As PermissionsManager = Nothing

    Public Shared ReadOnly Property SharedManager() As PermissionsManager
        Get
            ' ensure that the Shared Object is not nothing
            If m_objSharedManager Is Nothing Then
                m_objSharedManager = New PermissionsManager
            End If
            Return m_objSharedManager
        End Get
    End Property

    Public ReadOnly Property CanCreateGuidanceNotes() As Boolean
        Get

            If UserPermissions < 0 Then
                Throw New Exception("Permissions manager has not been initialised")
            End If

            ' For example, 5 And 2 = 0, so a user with permissions 5 cannot create notes.
            Return (UserPermissions And Actions.Notes) = Actions.Notes

        End Get

    End Property
    Public ReadOnly Property CanPerformOfficeMastersActions() As Boolean
        Get

            If UserPermissions < 0 Then
                Throw New Exception("Permissions manager has not been initialised")
            End If

            Return (UserPermissions And Actions.OfficeMaster) = Actions.OfficeMaster

        End Get

    End Property
    Public ReadOnly Property CanUpdateSpecifications() As Boolean
        Get

            If UserPermissions < 0 Then
                Throw New Exception("Permissions manager has not been initialised")
            End If

            Return (UserPermissions And Actions.UpdateSpec) = Actions.UpdateSpec

        End Get

    End Property

    Public ReadOnly Property CanUpdateOfficeMasters() As Boolean
        Get

            If UserPermissions < 0 Then
                Throw New Exception("Permissions manager has not been initialised")
            End If

            Return (UserPermissions And Actions.UpdateOfficeMasters) = Actions.UpdateOfficeMasters

        End Get

    End Property

    Public ReadOnly Property CanRecieveUpdateNotifications() As Boolean
        Get

            If UserPermissions < 0 Then
                Throw New Exception("Permissions manager has not been initialised")
            End If

            Return (UserPermissions And Actions.UpdateRecieveUpdates) = Actions.UpdateRecieveUpdates

        End Get

    End Property

#End Region


End Class
