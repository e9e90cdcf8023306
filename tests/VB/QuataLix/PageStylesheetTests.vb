Imports QuataLix

Namespace QuataLixTests

    ''' <summary>
    ''' The stylesheets of the editor page as the part's XslUtility runs them (a keyword value shown in
    ''' its cell when an update is accepted, and the cell's edited HTML read back to the keyword value).
    ''' </summary>
    Public Class PageStylesheetTests

        <Fact>
        Public Sub AKeywordValueBecomesItsCellHtmlAndEditedHtmlComesBackAsTheSameValue()
            Dim strValue = "<Txt>Red <Bd>clay</Bd> tiles<Brk /><RlEnt id=""22222222-2222-2222-2222-222222222222""><Txt>Battens</Txt></RlEnt></Txt>"

            Dim strHtml = XslUtility.TransformXml(strValue, Global.QuataLix.My.Resources.Resources.KeywordValueXmlToHtml)
            Assert.Contains("<b>clay</b>", strHtml)
            Assert.Contains("id=""RlEnt_22222222-2222-2222-2222-222222222222""", strHtml)

            ' The browser gives the cell back in capitals, and clsTranslator wraps it in <tmp>.
            Dim strEdited = "<tmp>" & strHtml.Replace("<b>", "<B>").Replace("</b>", "</B>").Replace("<br>", "<BR/>").Replace("<br />", "<BR/>") & "</tmp>"
            Dim strBack = XslUtility.TransformXml(strEdited, Global.QuataLix.My.Resources.Resources.HtmlToPageXml)
            Assert.Equal(XElement.Parse(strValue).ToString(SaveOptions.DisableFormatting), XElement.Parse(strBack).ToString(SaveOptions.DisableFormatting))
        End Sub

    End Class

End Namespace
