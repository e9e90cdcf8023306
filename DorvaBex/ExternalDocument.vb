''' <summary>
''' Holds a reference to an external document, keyed by a fresh GUID. It carries display text, a
''' source database number, and group, subgroup, work-section and clause keys. Instances come from
''' the two factories, which cast the parent object to Specification and assign a new
''' ExternalDocumentID. Each property setter then reports real changes to OnPropertyChanged with the
''' old value. Identity, hash and cache key rest on ExternalDocumentID alone, so two instances with
''' the same ID but different text compare equal.
''' </summary>
Public Class ExternalDocument
	Inherits QUAVOVEXSpecObject

	Private m_objExternalDocumentID As Guid
	Private m_strReferenceID As String
	Private m_strLinkID As String
	Private m_strVisibleText As String
	Private m_intSourceDB As Int16
	Private m_strTpe As String
	Private m_strTpe2 As String
	Private m_strGroupKey As String
	Private m_strSubGroupKey As String
	Private m_strWorkSectionKey As String
	Private m_strClauseKey As String
	Private m_intLocation As Integer?


#Region "Public Properties"

	Public Shared Function CreateNewExternalDocument(objParent As QUAVOVEXSpecObject) As ExternalDocument
		' CType throws InvalidCastException when objParent is not a Specification. VisibleText
		' starts as a single space, which counts as a change from the unset field and so is
		' stored.
		Return New ExternalDocument() With {
			.ParentSpec = CType(objParent, Specification),
			.ExternalDocumentID = Guid.NewGuid(),
			.VisibleText = " "
		}
	End Function

	Public Shared Function CreateNewExternalDocument(objParent As QUAVOVEXSpecObject,
																 strReferenceID As String,
																 strLinkId As String,
																 strVisibleText As String,
																 intSourceDB As Int16,
																 strGroupKey As String,
																 strSubGroupKey As String,
																 strWorkSectionKey As String) As ExternalDocument
		' Tpe, Tpe2, ClauseKey and Location stay at their defaults of Nothing. Each call gets a
		' new GUID, so two calls with the same arguments give two unequal documents.
		Return New ExternalDocument() With {
			.ParentSpec = CType(objParent, Specification),
			.ExternalDocumentID = Guid.NewGuid(),
			.ReferenceID = strReferenceID,
			.LinkID = strLinkId,
			.VisibleText = strVisibleText,
			.SourceDB = intSourceDB,
			.GroupKey = strGroupKey,
			.SubGroupKey = strSubGroupKey,
			.WorkSectionKey = strWorkSectionKey
		}
	End Function

	Public Property ExternalDocumentID As Guid
		Get
			Return m_objExternalDocumentID
		End Get
		Set(value As Guid)
			If (value <> m_objExternalDocumentID) Then
				Dim objOldValue = m_objExternalDocumentID
				m_objExternalDocumentID = value
				OnPropertyChanged("ExternalDocumentID", objOldValue)
			End If
		End Set
	End Property

	Public Property ReferenceID As String
		Get
			Return m_strReferenceID
		End Get
		Set(value As String)
			' VB's string <> treats Nothing and an empty string as equal. Setting "" on an unset
			' field, or Nothing on "", therefore neither changes the field nor raises a
			' notification. The same holds for every string setter here.
			If (value <> m_strReferenceID) Then
				Dim objOldValue = m_strReferenceID
				m_strReferenceID = value
				OnPropertyChanged("ReferenceID", objOldValue)
			End If
		End Set
	End Property

	Public Property LinkID As String
		Get
			Return m_strLinkID
		End Get
		Set(value As String)
			If (value <> m_strLinkID) Then
				Dim objOldValue = m_strLinkID
				m_strLinkID = value
				OnPropertyChanged("LinkID", objOldValue)
			End If
		End Set
	End Property

	Public Property VisibleText As String
		Get
			Return m_strVisibleText
		End Get
		Set(value As String)
			If (value <> m_strVisibleText) Then
				Dim objOldValue = m_strVisibleText
				m_strVisibleText = value
				OnPropertyChanged("VisibleText", objOldValue)
			End If
		End Set
	End Property

	Public Property SourceDB As Int16
		Get
			Return m_intSourceDB
		End Get
		Set(value As Int16)
			If (value <> m_intSourceDB) Then
				Dim objOldValue = m_intSourceDB
				m_intSourceDB = value
				OnPropertyChanged("SourceDB", objOldValue)
			End If
		End Set
	End Property

	Public Property Tpe As String
		Get
			Return m_strTpe
		End Get
		Set(value As String)
			If (value <> m_strTpe) Then
				Dim objOldValue = m_strTpe
				m_strTpe = value
				OnPropertyChanged("Tpe", objOldValue)
			End If
		End Set
	End Property

	Public Property Tpe2 As String
		Get
			Return m_strTpe2
		End Get
		Set(value As String)
			If (value <> m_strTpe2) Then
				Dim objOldValue = m_strTpe2
				m_strTpe2 = value
				OnPropertyChanged("Tpe2", objOldValue)
			End If
		End Set
	End Property

	Public Property GroupKey As String
		Get
			Return m_strGroupKey
		End Get
		Set(value As String)
			If (value <> m_strGroupKey) Then
				Dim objOldValue = m_strGroupKey
				m_strGroupKey = value
				OnPropertyChanged("GroupKey", objOldValue)
			End If
		End Set
	End Property

	Public Property SubGroupKey As String
		Get
			Return m_strSubGroupKey
		End Get
		Set(value As String)
			If (value <> m_strSubGroupKey) Then
				Dim objOldValue = m_strSubGroupKey
				m_strSubGroupKey = value
				OnPropertyChanged("SubGroupKey", objOldValue)
			End If
		End Set
	End Property

	Public Property WorkSectionKey As String
		Get
			Return m_strWorkSectionKey
		End Get
		Set(value As String)
			If (value <> m_strWorkSectionKey) Then
				Dim objOldValue = m_strWorkSectionKey
				m_strWorkSectionKey = value
				OnPropertyChanged("WorkSectionKey", objOldValue)
			End If
		End Set
	End Property

	Public Property ClauseKey As String
		Get
			Return m_strClauseKey
		End Get
		Set(value As String)
			If (value <> m_strClauseKey) Then
				Dim objOldValue = m_strClauseKey
				m_strClauseKey = value
				OnPropertyChanged("ClauseKey", objOldValue)
			End If
		End Set
	End Property

	Public Property Location As Integer?
		Get
			Return m_intLocation
		End Get
		Set(value As Integer?)
			' Equals is used because <> on two Integer? values yields Nothing when either is
			' Nothing, and If treats that as False. With Equals, going from Nothing to 5 counts as
			' a change, while Nothing to Nothing does not.
			If Not m_intLocation.Equals(value) Then
				Dim objOldValue = m_intLocation
				m_intLocation = value
				OnPropertyChanged("Location", objOldValue)
			End If
		End Set
	End Property

	Public ReadOnly Property Notation As String
		Get
			' String.Join treats Nothing items as empty. For example, GroupKey "A", SubGroupKey
			' Nothing and WorkSectionKey "C" give "A__C".
			Return String.Join("_", GroupKey, SubGroupKey, WorkSectionKey)
		End Get
	End Property

#End Region
#Region " Constructors "

	Public Sub New()
		MyBase.New
	End Sub

#End Region
#Region " System.Object Overrides "

	Public Overrides Function Equals(obj As Object) As Boolean
		If obj Is Nothing Then
			Return False
		ElseIf Not obj.GetType Is Me.GetType Then
			' An object of another runtime type, a subclass included, is passed to the base
			' comparison instead.
			Return MyBase.Equals(obj)
		End If
		Return Equals(Me.ExternalDocumentID, CType(obj, ExternalDocument).ExternalDocumentID)
	End Function

	Public Overrides Function GetHashCode() As Integer
		Return Me.ExternalDocumentID.GetHashCode()
	End Function

#End Region
#Region " QUAVOVEXSpecObject Overrides "

	Protected Friend Overrides ReadOnly Property EntityKey As Integer
		Get
			' The key text is the type name, "|" and the GUID, so reassigning ExternalDocumentID
			' changes the key along with the hash.
			Return (Me.GetType.Name + "|" + Me.ExternalDocumentID.ToString).GetHashCode
		End Get
	End Property

#End Region

End Class
