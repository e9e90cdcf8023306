' Wraps a DrawingAndDocument as a super-box item tag whose page XML is a Doc element carrying the
' document's ID and display text. CreateItemTag fills the tag from the document. QUAVOVEXPageXML
' reads DocumentID and DisplayTitle each time it is called, so changing either property after
' creation changes the XML that is produced.
Imports System.Xml.Linq
Imports DorvaBex

Public Class DrawingAndDocumentItemTag
	Inherits QUAVOVEXSuperBoxItemTag

#Region " Class variables "
	Private _DisplayTitle As String
	Private _DocumentID As Guid
	Private _DrawingAndDocument As DrawingAndDocument
#End Region

#Region " Properties "

	Public Overrides ReadOnly Property TagType() As QUAVOVEXSuperBoxItemTag.TagTypes
		Get
			Return QUAVOVEXSuperBoxItemTag.TagTypes.DrawingAndDocument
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

	Public Overrides ReadOnly Property QUAVOVEXPageXML As XElement
		Get
			' Any exception while building the element is swallowed and Nothing is returned, so
			' callers must handle a null element.
			Try
				' The Guid is written into the type attribute, not an id attribute, and
				' DisplayTitle becomes the inner Txt text.
				Return _
				 <Txt>
					 <Doc type=<%= DocumentID %>>
						 <Txt><%= DisplayTitle %></Txt>
					 </Doc>
				 </Txt>
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
	End Property

	Public Property DocumentID() As Guid
		Get
			Return _DocumentID
		End Get
		Set(ByVal value As Guid)
			_DocumentID = value
		End Set
	End Property

	Public Property DrawingAndDocument() As DrawingAndDocument
		Get
			Return _DrawingAndDocument
		End Get
		Set(ByVal value As DrawingAndDocument)
			_DrawingAndDocument = value
		End Set
	End Property
#End Region

#Region " Methods "


	''' <summary>
	''' Creates an item tag from the specified drawing/document.
	''' </summary>
	''' <param name="objDocument">Drawing/document to create tag from</param>
	''' <returns>Tag with settings from drawing/document</returns>
	Public Shared Function CreateItemTag(ByVal objDocument As DrawingAndDocument) _
	  As DrawingAndDocumentItemTag
		' VB's & turns a Nothing part into an empty string, so Reference "A1" and Title "Plan"
		' give "A1 Plan", while a Nothing Reference gives " Plan". A Nothing objDocument throws
		' NullReferenceException.
		Return New DrawingAndDocumentItemTag With {.DisplayTitle = objDocument.Reference & " " & objDocument.Title, _
		 .DocumentID = objDocument.DocumentID, _
		 .DrawingAndDocument = objDocument}

	End Function

#End Region

End Class
