Imports System.Text
Imports System.Xml
Imports System.Xml.Xsl
Imports PriraVio

''' <summary>
''' A guidance note through the part's comment resources, as 014's note dialog and guidance manager
''' run them: typed HTML to body XML, back into the editor, and onto the guidance page.
''' </summary>
Public Class GuidanceCommentTests

    ''' <summary>The transform as 014 runs it: the input wrapped in tmp, output as a fragment.</summary>
    Private Shared Function Transform(strXML As String, strXSL As String, Optional dicParams As Dictionary(Of String, String) = Nothing) As String
        Dim xmlDoc As New XmlDocument
        xmlDoc.LoadXml("<tmp>" & strXML & "</tmp>")
        Dim xsl As New XslCompiledTransform
        xsl.Load(XmlReader.Create(New StringReader(strXSL)), New XsltSettings With {.EnableScript = True}, Nothing)
        Dim args As New XsltArgumentList
        If dicParams IsNot Nothing Then
            For Each kv In dicParams
                args.AddParam(kv.Key, "", kv.Value)
            Next
        End If
        Dim sb As New StringBuilder
        Using w = XmlWriter.Create(sb, New XmlWriterSettings With {.ConformanceLevel = ConformanceLevel.Fragment, .OmitXmlDeclaration = True})
            xsl.Transform(xmlDoc, args, w)
        End Using
        Return sb.ToString()
    End Function

    <Fact>
    Public Sub NoteGoesFromEditorToBodyXmlAndOntoThePage()
        Dim strTyped = "Check <STRONG>mortar</STRONG> joints<BR/>See <A href=""http://127.0.0.1/m"" tpe=""1"" target=""_blank"">the guide</A><FONT color=""red"">!</FONT>"

        Dim strBody = Transform(strTyped, ResourceProvider.GetGuidanceCommentHTMLtoXMLTransform())
        ' One root, with the break the user-notes report splits on.
        Assert.Equal("Check mortar joints", XElement.Parse(strBody.Replace("<Brk />", vbLf)).Value.Split(ChrW(10))(0))

        Dim strEdit = Transform(strBody, ResourceProvider.GetGuidanceCommentEditTransform())
        Assert.Equal(strBody, Transform(strEdit, ResourceProvider.GetGuidanceCommentHTMLtoXMLTransform()))

        Dim strView = Transform(strBody, ResourceProvider.GetGuidanceCommentViewTransform(), New Dictionary(Of String, String) From {
            {"strCommentID", "c1"}, {"strCommentTitle", "Mortar"}, {"strAddedByDID", "J Smith"}, {"strDateAdded", "01/02/2026"},
            {"strCommentIsProject", "1"}, {"strCommentParentEntityID", "e1"}, {"strCommentParentEntityType", "ENTITY"}})
        Dim xView = XElement.Parse(strView)
        Assert.Equal("c1", xView.@id)
        Assert.Contains(xView.Descendants("a"), Function(a) a.@onclick = "window.external.OnEditProjectCommentClick('c1','e1','ENTITY')")
        Assert.Contains(xView.Descendants("a"), Function(a) a.@href = "http://127.0.0.1/m" AndAlso a.Value = "the guide")
        Assert.Contains("<html", ResourceProvider.GetGuidanceCommentEditorHTML())
    End Sub

End Class
