''' <summary>
''' Links an entity to its parent system, both identified by entity GUIDs, and keeps its own
''' exclusion flag. The factory copies the parent specification and the entity's ID, and stores the
''' system's EntityID as SystemID, so both link properties resolve through the same Entity cache.
''' Only the two IDs define equality, hash and cache key, so toggling IsExcluded or setting
''' KeywordLinkID leaves a link's identity unchanged.
''' </summary>
Public Class EntityParentSystemLinkInfo
	Inherits QUAVOVEXSpecObject

	Private m_objEntityID As Guid
	Private m_objSystemID As Guid
	Private m_bIsExcluded As Boolean


#Region "Public Properties"

	Public Property EntityID As Guid
		Get
			Return m_objEntityID
		End Get
		Set(value As Guid)
			If (value <> m_objEntityID) Then
				Dim objOldValue = m_objEntityID
				m_objEntityID = value
				' The setters raise OnPropertyChanged with the previous value, and only when the
				' value actually differs.
				OnPropertyChanged("EntityID", objOldValue)
			End If
		End Set
	End Property

	<DebuggerBrowsable(DebuggerBrowsableState.Never)>
	Public ReadOnly Property EntityLink As Entity
		Get
			Dim intCacheKey As Integer = GetEntityKey(Of Entity)(Me.EntityID)
			Return Me.ParentSpec.CacheAccessor.Read(Of Entity)(intCacheKey)
		End Get
	End Property

	Public Property SystemID As Guid
		Get
			Return m_objSystemID
		End Get
		Set(value As Guid)
			If (value <> m_objSystemID) Then
				Dim objOldValue = m_objSystemID
				m_objSystemID = value
				OnPropertyChanged("SystemID", objOldValue)
			End If
		End Set
	End Property

	<DebuggerBrowsable(DebuggerBrowsableState.Never)>
	Public ReadOnly Property SystemLink As [Entity]
		Get
			' The system is looked up as an Entity keyed by SystemID, from the cache only, so it
			' resolves only if the system is already cached.
			Dim intCacheKey As Integer = GetEntityKey(Of [Entity])(Me.SystemID)
			Return Me.ParentSpec.CacheAccessor.Read(Of [Entity])(intCacheKey)

		End Get
	End Property

	Public Overrides Property IsExcluded As Boolean
		Get
			Return m_bIsExcluded
		End Get
		Set(value As Boolean)
			' Backs the overridable base flag with this class's own field, so the change can be
			' reported together with the old value.
			If Not m_bIsExcluded.Equals(value) Then
				Dim objOldValue = m_bIsExcluded
				m_bIsExcluded = value
				OnPropertyChanged("IsExcluded", objOldValue)
			End If
		End Set
	End Property

#End Region
#Region "Class Construstor"

	Public Sub New()
	End Sub

	Public Shared Function CreateEntityParentSystemLinkInfo(objEntity As Entity, objParentSystem As SystemEntity) As EntityParentSystemLinkInfo
		Return New EntityParentSystemLinkInfo() With {
			.ParentSpec = objEntity.ParentSpec,
			.EntityID = objEntity.EntityID,
			.SystemID = objParentSystem.EntityID
		}
	End Function

#End Region
	Public Overrides Function Equals(obj As Object) As Boolean
		If obj Is Nothing Then
			Return False
		ElseIf obj.GetType() IsNot Me.GetType() Then
			Return MyBase.Equals(obj)
		End If
		Dim objInfo As EntityParentSystemLinkInfo = CType(obj, EntityParentSystemLinkInfo)
		Return Equals(Me.EntityID, objInfo.EntityID) And Equals(Me.SystemID, objInfo.SystemID)
	End Function

	Public Overrides Function GetHashCode() As Integer
		Return Me.EntityID.GetHashCode() Xor Me.SystemID.GetHashCode()
	End Function

	Protected Friend Overrides ReadOnly Property EntityKey As Integer
		Get
			' The type name, entity GUID and system GUID are joined by "|" and hashed, so swapping
			' EntityID and SystemID gives a different key text.
			Return (Me.GetType().Name + "|" + Me.EntityID.ToString() + "|" + Me.SystemID.ToString()).GetHashCode()
		End Get
	End Property

	''' <summary>The name of the editor that holds the link; Nothing until an editor sets it.</summary>
	Public Property KeywordLinkID As String

End Class
