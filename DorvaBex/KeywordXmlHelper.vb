' Builds and edits keyword XML held as strings. CreateXmlForKeyword joins phrases into one Txt
' element as an English list. The removal functions parse a keyword value, find a Doc or Spa link
' among the root Txt element's children by its type attribute, swap it for a plain Txt element
' with the same text, and serialise the whole document again. The element list holds live nodes of
' the parsed document, so replacing an element in it changes the document that is returned.
Imports System.Xml.Linq

Public Class KeywordXmlHelper

	Public Shared Function CreateXmlForKeyword(objInnerXML As List(Of String)) As String
		Dim objString As String = ""

		' Phrases are joined unescaped: one gives "a.", two give "a and b.", three give "a;<Brk
		' />b;<Brk />and c.". A final period is added only when missing, and an empty list gives
		' "<Txt></Txt>".
		Select Case objInnerXML.Count
			Case 1
				objString &= objInnerXML(0)
				If Not objString.EndsWith(".") Then objString &= "."
			Case 2
				objString = objString & objInnerXML(0) & " and " & objInnerXML(1)
				If Not objString.EndsWith(".") Then objString &= "."
			Case Is > 2
				For i As Integer = 0 To objInnerXML.Count() - 1
					Dim objString2 As String = objInnerXML(i)
					If i = objInnerXML.Count - 1 Then
						If Not objString2.EndsWith(".") Then objString2 &= "."
					ElseIf i = objInnerXML.Count - 2 Then
						objString2 &= ";<Brk />and "
					Else
						objString2 &= ";<Brk />"
					End If

					objString &= objString2
				Next
		End Select

		objString = "<Txt>" & objString & "</Txt>"

		Return objString
	End Function

	Public Shared Function RemoveDocumentFromKeywordValue(keywordValue As String, documentId As Guid) As String
		' Nothing in gives Nothing out; RemoveSpaceFromKeywordValue has no such check.
		If keywordValue Is Nothing Then Return Nothing

		Dim xKeypointXML = KeywordXmlToXDocument(keywordValue)

		Dim elementList = KeywordXmlToElementList(xKeypointXML)
		RemoveDocumentWithId(elementList, documentId)

		Dim _castList = elementList.Select(Function(x) x.ToString()).ToList()

		Return xKeypointXML.ToString()
	End Function

	Public Shared Function RemoveSpaceFromKeywordValue(keywordValue As String, spaceId As Guid)
		Dim xKeypointXML = KeywordXmlToXDocument(keywordValue)

		Dim elementList = KeywordXmlToElementList(xKeypointXML)
		RemoveSpaceWithId(elementList, spaceId)

		Return xKeypointXML.ToString()
	End Function

	Private Shared Function GetDocumentPrefix(keywordXMLString As String)
		' Returns the text from the first "As" up to the first "<Doc", so "As x <Doc" gives "As x
		' ". It is empty if either is absent or "<Doc" comes first.
		Dim prefixStartPosition As Integer = keywordXMLString.IndexOf("As")
		Dim prefixEndPosition As Integer = keywordXMLString.IndexOf("<Doc")

		If (prefixStartPosition >= 0 AndAlso prefixEndPosition > prefixStartPosition) Then
			Return keywordXMLString.Substring(prefixStartPosition, prefixEndPosition - prefixStartPosition)
		Else
			Return String.Empty
		End If
	End Function

	Private Shared Function KeywordXmlToXDocument(xmlString As String) As XDocument
		Return XDocument.Parse(xmlString)
	End Function

	Private Shared Function KeywordXmlToElementList(xml As XDocument) As List(Of XElement)
		' XDocument.Elements yields only the root, so this finds anything only when the root is a
		' Txt element with no namespace.
		Return xml.Elements(XName.Get("Txt", "")).Elements().ToList()
	End Function

	''' <summary>
	''' SingleOrDefault throws if two Doc elements share the id; with no match the value is left
	''' as it is. The match compares against Guid.ToString(), which is lowercase, and the
	''' comparison is case-sensitive.
	''' </summary>
	Private Shared Sub RemoveDocumentWithId(ByRef elementList As List(Of XElement), documentId As Guid)
		Dim elementToRemove = elementList.SingleOrDefault(
		  Function(node) node.Name = "Doc" AndAlso node.Attribute("type").Value = documentId.ToString()
		)

		If elementToRemove Is Nothing Then Return

		' The link element is swapped for plain text with the same wording. The wording is added
		' as text content, so "<" or "&" in it is kept as written.
		Dim _newElement = New XElement("Txt", elementToRemove.Value)
		elementToRemove.ReplaceWith(_newElement)
	End Sub

	Private Shared Sub RemoveSpaceWithId(ByRef elementList As List(Of XElement), spaceId As Guid)
		' Same matching and replacement rules as RemoveDocumentWithId, applied to Spa elements.
		Dim elementToRemove = elementList.SingleOrDefault(
		  Function(node) node.Name = "Spa" AndAlso node.Attribute("type").Value = spaceId.ToString()
		)

		If elementToRemove Is Nothing Then Return

		Dim _newElement = New XElement("Txt", elementToRemove.Value)
		elementToRemove.ReplaceWith(_newElement)
	End Sub

End Class
