' Represents a link between a classification item and an entity, identified by the pair of their
' GUIDs. The factory copies both IDs and the parent specification from the objects passed in. The
' link properties then resolve each ID through the parent specification's cache, and only the
' entity side falls back to the database when the cache has nothing. Equality, hash code and cache
' key all derive from the same two IDs, so two links with the same pair are treated as one.
Imports System.Data
Imports DorvaBex.Factories

Public Class ClassificationItemEntityLinkInfo
	Inherits QUAVOVEXSpecObject

	Private m_objClassificationItemID As Guid
	Private m_objEntityID As Guid


#Region "Public Properties"

	Public Property EntityID As Guid
		Get
			Return m_objEntityID
		End Get
		Set(value As Guid)
			If (value <> m_objEntityID) Then
				Dim objOldValue = m_objEntityID
				m_objEntityID = value
			End If
		End Set
	End Property

	<DebuggerBrowsable(DebuggerBrowsableState.Never)>
	Public ReadOnly Property EntityLink As Entity
		Get
			' Tries the cache first. On a miss it opens a connection to ParentSpec.URL and loads
			' the entity through EntityRepository. The Using blocks dispose the repository and
			' connection even if Get throws.
			Dim intCacheKey As Integer = GetEntityKey(Of Entity)(Me.EntityID)
			Dim objEntity As Entity = ParentSpec.CacheAccessor.Read(Of Entity)(intCacheKey)

			If objEntity Is Nothing Then

				Using cnDB As IDbConnection = ConnectionFactory.GetIDBConnection(ParentSpec.URL)
					cnDB.Open()

					Using objRepository As EntityRepository = New EntityRepository(ParentSpec, cnDB)

						objEntity = objRepository.Get(Me.EntityID)

					End Using

					cnDB.Close()

				End Using

			End If

			Return objEntity

		End Get
	End Property

	Public Property ClassificationItemID As Guid
		Get
			Return m_objClassificationItemID
		End Get
		Set(value As Guid)
			If (value <> m_objClassificationItemID) Then
				Dim objOldValue = m_objClassificationItemID
				m_objClassificationItemID = value
			End If
		End Set
	End Property

	<DebuggerBrowsable(DebuggerBrowsableState.Never)>
	Public ReadOnly Property ClassificationItemLink As ClassificationItem
		Get
			' Reads from the cache only, with no database fallback, so an uncached item comes back
			' as whatever Read returns for a miss.
			Dim intCacheKey As Integer = GetEntityKey(Of ClassificationItem)(Me.ClassificationItemID)
			Return Me.ParentSpec.CacheAccessor.Read(Of ClassificationItem)(intCacheKey)
		End Get
	End Property

#End Region
#Region "Class Construstor"

	Public Sub New()
	End Sub

	Public Shared Function CreateClassificationItemEntityLinkInfo(objClassificationItem As ClassificationItem, objEntity As [Entity]) As ClassificationItemEntityLinkInfo
		Return New ClassificationItemEntityLinkInfo() With {
			.ParentSpec = objEntity.ParentSpec,
			.EntityID = objEntity.EntityID,
			.ClassificationItemID = objClassificationItem.ClassificationItemID
		}
	End Function

#End Region
	Public Overrides Function Equals(obj As Object) As Boolean
		If obj Is Nothing Then
			Return False
		ElseIf Not obj.GetType() Is Me.GetType() Then
			' An object of another runtime type, a subclass included, goes to the base comparison
			' instead of having its IDs compared.
			Return MyBase.Equals(obj)
		End If
		Dim objInfo As ClassificationItemEntityLinkInfo = CType(obj, ClassificationItemEntityLinkInfo)
		' Both IDs must match; the shared Object.Equals compares the boxed GUIDs by value.
		Return Equals(Me.ClassificationItemID, objInfo.ClassificationItemID) And Equals(Me.EntityID, objInfo.EntityID)
	End Function

	Public Overrides Function GetHashCode() As Integer
		Return Me.ClassificationItemID.GetHashCode() Xor Me.EntityID.GetHashCode()
	End Function

	Protected Friend Overrides ReadOnly Property EntityKey As Integer
		Get
			' The key text is the type name and both GUIDs in default hyphenated form, joined by
			' "|", then hashed, so changing either ID changes the key.
			Return (Me.GetType().Name + "|" + Me.ClassificationItemID.ToString() + "|" + Me.EntityID.ToString()).GetHashCode()
		End Get
	End Property

End Class
