' Declares the manager objects the editor works through and exposes, as read-only properties, the
' editor state that the initialization methods set. EditorID turns that state into one identifier,
' picking the ID field that matches the current editor type.
Imports DorvaBex
Imports System.ComponentModel

Partial Public Class ucSpecificationEditor

#Region "Fields"
    ''' <summary>
    ''' WithEvents lets handlers in other parts of this partial class use Handles clauses to
    ''' subscribe to these managers' events.
    ''' </summary>
    Private WithEvents m_objOM As clsOMManger
    Private WithEvents _uiManager As clsUIManager
    Private WithEvents m_objSuperBoxManager As QUAVOVEXSuperBoxManager
    Private WithEvents m_objSuperPanelManager As QUAVOVEXSuperPanelManager
    
#End Region

#Region "Properties"

    Public ReadOnly Property IsReadOnly() As Boolean
        Get
            Return m_bReadOnly
        End Get
    End Property

    Public ReadOnly Property EditorType() As EditorTypes
        Get
            Return m_EditorType
        End Get
    End Property

    Public ReadOnly Property SystemEntity As SystemEntity
        Get
            Return m_objSystem
        End Get
    End Property

    Public ReadOnly Property Schedule As Schedule
        Get
            Return m_objSchedule
        End Get
    End Property

    Public ReadOnly Property ClassificationItem As ClassificationItem
        Get
            Return m_objClassificationItem
        End Get
    End Property

    ''' <summary>
    ''' For example, a System editor returns its SystemEntity.EntityID, and a Scope editor returns
    ''' the specification's ScopeEditorID.
    ''' </summary>
    Public ReadOnly Property EditorID As Guid
        Get
            Select Case EditorType
                Case EditorTypes.System
                    Return SystemEntity.EntityID
                Case EditorTypes.Schedule
                    Return Schedule.ScheduleID
                Case EditorTypes.WorkSection
                    Return ClassificationItem.ClassificationItemID
                Case EditorTypes.Scope
                    ' A Scope editor whose object manager is Nothing falls through to Guid.Empty.
                    If m_objOM IsNot Nothing Then
                        Return m_objOM.GetSpecification.ScopeEditorID
                    End If
                Case Else

            End Select

            ' Reached for every type not matched above, such as None or Spaces, so those editors
            ' report Guid.Empty.
            Return Guid.Empty

        End Get
    End Property

#End Region

End Class
