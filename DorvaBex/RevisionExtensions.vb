' Extension that tests whether any PrV element anywhere under the entity XML has the same id
' attribute as the keyword element.
Imports System.Xml.Linq

Module RevisionExtensions

	<System.Runtime.CompilerServices.Extension>
	Public Function KeywordIsInEntityXML(ByVal xKeywordXMLToFind As XElement, ByVal xEntityXMLToSearch As XElement) As Boolean
		Dim xRevision = (From x In xEntityXMLToSearch.Descendants(XName.Get("PrV", "")) _
					       Where x.@id = xKeywordXMLToFind.@id).ToList()

		Return (xRevision.Count > 0)
	End Function

End Module
