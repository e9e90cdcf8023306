''' <summary>
''' Links a keyword to a drawing-or-document record by their two GUIDs, with an editor GUID carried
''' alongside. The factory takes the parent specification from the keyword, copies both IDs and sets
''' IsExcluded to False. The Keyword and DrawingAndDocument properties read those IDs back through
''' the parent specification's cache only. Equality, hash and cache key use the keyword and document
''' IDs, so EditorID never affects a link's identity.
''' </summary>
Public Class DrawingAndDocumentLinkInfo
	Inherits QUAVOVEXSpecObject

	Private m_objKeywordID As Guid
	Private m_objDocumentID As Guid
	Private m_EditorID As Guid


#Region "Public Properties"

	Public Property KeywordID As Guid
		Get
			Return m_objKeywordID
		End Get
		Set(value As Guid)
			If (value <> m_objKeywordID) Then
				Dim objOldValue = m_objKeywordID
				m_objKeywordID = value
				OnPropertyChanged("KeywordID", objOldValue)
			End If
		End Set
	End Property

	Public Property EditorID As Guid
		Get
			Return m_EditorID
		End Get
		Set(value As Guid)
			' This setter raises no OnPropertyChanged, unlike KeywordID and DocumentID.
			If (value <> m_EditorID) Then
				m_EditorID = value
			End If
		End Set
	End Property

	Public ReadOnly Property Keyword As Keyword
		Get
			' Reads the backing field rather than the property; a keyword missing from the cache
			' is not loaded from anywhere else.
			Dim intCacheKey As Integer = GetEntityKey(Of Keyword)(m_objKeywordID)
			Return Me.ParentSpec.CacheAccessor.Read(Of Keyword)(intCacheKey)
		End Get
	End Property

	Public Property DocumentID As Guid
		Get
			Return m_objDocumentID
		End Get
		Set(value As Guid)
			If (value <> m_objDocumentID) Then
				Dim objOldValue = m_objDocumentID
				m_objDocumentID = value
				OnPropertyChanged("DocumentID", objOldValue)
			End If
		End Set
	End Property

	Public ReadOnly Property DrawingAndDocument As DrawingAndDocument
		Get
			Dim intCacheKey As Integer = GetEntityKey(Of DrawingAndDocument)(m_objDocumentID)
			Return Me.ParentSpec.CacheAccessor.Read(Of DrawingAndDocument)(intCacheKey)
		End Get
	End Property

#End Region
#Region "Class Construstor"

	Public Sub New()
	End Sub

	Public Shared Function CreateDrawingAndDocumentLinkInfo(objKeyword As Keyword, objDocument As DrawingAndDocument) As DrawingAndDocumentLinkInfo
		Return New DrawingAndDocumentLinkInfo() With {
			.ParentSpec = objKeyword.ParentSpec,
			.KeywordID = objKeyword.KeywordID,
			.DocumentID = objDocument.DocumentID,
			.IsExcluded = False
		}
	End Function

#End Region
	Public Overrides Function Equals(obj As Object) As Boolean
		If obj Is Nothing Then
			Return False
		ElseIf Not obj.GetType() Is Me.GetType() Then
			Return MyBase.Equals(obj)
		End If
		Dim objInfo As DrawingAndDocumentLinkInfo = CType(obj, DrawingAndDocumentLinkInfo)
		' A link equals another of exactly this type when both the keyword ID and the document ID
		' match. The XOR in GetHashCode keeps equal links on equal hashes.
		Return Equals(Me.KeywordID, objInfo.KeywordID) And Equals(Me.DocumentID, objInfo.DocumentID)
	End Function

	Public Overrides Function GetHashCode() As Integer
		Return Me.KeywordID.GetHashCode() Xor Me.DocumentID.GetHashCode()
	End Function

	Protected Friend Overrides ReadOnly Property EntityKey As Integer
		Get
			Return (Me.GetType().Name + "|" + Me.KeywordID.ToString() + "|" + Me.DocumentID.ToString()).GetHashCode()
		End Get
	End Property

End Class
