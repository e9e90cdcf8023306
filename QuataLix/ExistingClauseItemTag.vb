' Wraps an Entity that is already in the XML document as an ExistingClause tag. CreateItemTag
' takes the entity's ClauseTitleFull as the display text. The page XML then refers to the entity
' by its EntityID, with bExists set to true.
Imports System.Xml.Linq
Imports DorvaBex

Public Class ExistingClauseItemTag
	Inherits QUAVOVEXSuperBoxItemTag

#Region " Class variables "
	Private _DisplayTitle As String
	Private _Entity As Entity
#End Region

#Region " Properties "

	Public Overrides ReadOnly Property TagType() As QUAVOVEXSuperBoxItemTag.TagTypes
		Get
			Return QUAVOVEXSuperBoxItemTag.TagTypes.ExistingClause
		End Get
	End Property

	Public Overrides ReadOnly Property QUAVOVEXPageXML As XElement
		Get
			' This getter has no guard, unlike the drawing tag, so an unset Entity throws
			' NullReferenceException. The id attribute is EntityID as text, and bExists is always
			' the literal "true".
			Return _
			 <Txt>
				 <RlEnt id=<%= Entity.EntityID.ToString %> bExists="true">
					 <Txt><%= DisplayTitle %></Txt>
				 </RlEnt>
			 </Txt>
		End Get
	End Property

	Public Overrides Property DisplayTitle() As String
		Get
			Return _DisplayTitle
		End Get
		Set(ByVal value As String)
			_DisplayTitle = value
		End Set
	End Property
	Public Property Entity() As Entity
		Get
			Return _Entity
		End Get
		Set(ByVal value As Entity)
			_Entity = value
		End Set
	End Property
#End Region

#Region " Methods "

	''' <summary>
	''' Creates an item tag from the specified entity.
	''' </summary>
	''' <param name="objEntity">Entity that has already been added to the
	'''  XML document.</param>
	''' <returns>Tag with settings from entity</returns>
	Public Shared Function CreateItemTag(ByVal objEntity As Entity) As ExistingClauseItemTag
		' The full clause title is what the super box shows for the tag.
		Dim strRef As String = objEntity.ClauseTitleFull
		Return New ExistingClauseItemTag() With {.DisplayTitle = strRef, _
		   .Entity = objEntity}
	End Function

#End Region


End Class
