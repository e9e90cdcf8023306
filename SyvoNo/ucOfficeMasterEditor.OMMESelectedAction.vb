' Holds part of the editor's state and public surface: an action-clicked flag, the selected spec
' object, the editor type, and the ID derived from that type and the object model. It also exposes
' a save-pending check that depends on the published panel, raises three events, and keeps
' event-wired references to the object model and the super box and super panel managers.
Partial Public Class ucOfficeMasterEditor


#Region "private variables"
    Public Property IsActionClicked() As Boolean
        Get
            Return m_isActionClicked
        End Get
        Set(ByVal value As Boolean)
            m_isActionClicked = value
        End Set
    End Property

    Private m_SelectedObject As DorvaBex.QUAVOVEXSpecObject

#End Region

#Region "Public Properties"
    Public ReadOnly Property EditorType() As EditorTypes
        Get
            Return m_EditorType
        End Get
    End Property

    Public ReadOnly Property EditorID() As Guid
        Get
            Select Case EditorType
                ' Only the System and Clause editor types take their ID from the object model's
                ' primary entity; every other type falls to Case Else.
                Case EditorTypes.System, EditorTypes.Clause
                    Return m_objOM.PrimaryEntityID
                Case Else
                    ' Because Guid is a structure, Nothing here gives Guid's default value, not a
                    ' null reference.
                    Return Nothing
            End Select
        End Get
    End Property

    Public ReadOnly Property OfficeMasterNeedsSaving() As Boolean
        Get
            ' While the published panel is visible, this always reports that nothing needs saving,
            ' whatever m_bOfficeMasterNeedsSaving holds.
            If pnlPublished.Visible Then
                Return False
            Else
                Return m_bOfficeMasterNeedsSaving
            End If
        End Get
    End Property
#End Region

#Region "Public Events"

    Public Event ToggleGuidanceAddUserNote As ToggleGuidanceAddUserNoteEventHandler

    Public Event SaveAsDraft As SaveAsDraftEventHandler

    Public Event CtrlAndKeyPressed As CtrlAndKeyPressedEventHandler
#End Region

#Region "Private Properties"
    ''' <summary>
    ''' WithEvents lets Handles clauses in the class's other parts attach to these objects' events,
    ''' and assigning a new instance moves those handlers to it.
    ''' </summary>
    Private WithEvents m_objOM As ObjectModelManager
    Private WithEvents m_objSuperBoxManager As QuataLix.QUAVOVEXSuperBoxManager
    Private WithEvents m_objSuperPanelManager As QuataLix.QUAVOVEXSuperPanelManager
#End Region


End Class
