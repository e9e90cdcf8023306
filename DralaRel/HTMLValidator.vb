Imports System.Xml.Linq
Imports System.Xml
Imports System.Xml.Xsl

Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Converts edited HTML into page XML using two XSLT stylesheets, compiled once and shared across
''' all calls.
''' </summary>
Friend MustInherit Class HtmlValidator

    Private Shared m_xmlHTMLtoOM As XslCompiledTransform
    Private Shared m_xmlOMtoHTML As XslCompiledTransform
    Private Shared m_b_init As Boolean

    ''' <summary>
    ''' Quotes unquoted attribute values inside opening tags, so that they parse as XML. For
    ''' example, &lt;TD width=50&gt; becomes &lt;TD width="50"&gt;.
    ''' </summary>
    Private Shared m_regExpFixAttribs As New Regex("(?<=(<[^/][^>]*\s))(?<prop>[^\s=""'>]+)=(?<val>(?=[^""'])[^\s>]*)", RegexOptions.None)
    ''' <summary>
    ''' Removes opening P tags that carry attributes, which the plain "&lt;P&gt;" replace below does
    ''' not catch.
    ''' </summary>
    Private Shared m_regExpFixPtags As New Regex("<P(\s[^>]*)?>", RegexOptions.None)

    ''' <summary>
    ''' m_b_init is set only after both stylesheets load, so a failed load is tried again on the
    ''' next call.
    ''' </summary>
    Private Shared Sub InitTranslator()
        Dim xslts As New XsltSettings
        xslts.EnableScript = True

        m_xmlHTMLtoOM = New XslCompiledTransform

        Using stm As New MemoryStream(System.Text.Encoding.Default.GetBytes(My.Resources.HtmlToPageXml))
            Using xmlr As XmlReader = System.Xml.XmlReader.Create(stm)
                m_xmlHTMLtoOM.Load(xmlr, xslts, Nothing)
            End Using
        End Using

        m_xmlOMtoHTML = New XslCompiledTransform
        Using stm As New MemoryStream(System.Text.Encoding.Default.GetBytes(My.Resources.PageXmlToHtml))
            Using xmlr As XmlReader = System.Xml.XmlReader.Create(stm)
                m_xmlOMtoHTML.Load(xmlr, xslts, Nothing)
            End Using
        End Using
        m_b_init = True

    End Sub

    ''' <summary>
    ''' Converts a string containing HTML into an XElement containing
    ''' the OM representation of that HTML.
    '''     <P>HTML</P>   ->    <OP>
    '''                                <T><P>HTML</P></T>
    '''                         </OP>
    ''' </summary>
    ''' <param name="strInnerHTML">The HTML markup</param>
    ''' <returns>An XElement containing the PageXml representation of the HTML</returns>
    ''' <remarks>
    ''' Uses XSLT to perform the translation to pageXML
    ''' </remarks>
    Friend Shared Function convertHTMLtoXML(ByVal strInnerHTML As String) As XElement
        ' This call sits outside the Try below, so a stylesheet that fails to load throws to the
        ' caller instead of being logged.
        If m_b_init = False Then InitTranslator()
        Try
            ' prepare output stream
            Dim sb As New StringBuilder
            Dim xmlw As XmlWriter
            Dim xmlsettings As XmlWriterSettings = New XmlWriterSettings()
            ' XElement.Parse below still needs exactly one root element in the output. Otherwise
            ' the outer Catch returns Nothing.
            xmlsettings.ConformanceLevel = ConformanceLevel.Fragment
            xmlsettings.OmitXmlDeclaration = True
            xmlw = XmlWriter.Create(sb, xmlsettings)
            ' prepare input document
            Dim doc As New XmlDocument
            ' Keeps the spacing between words inside text runs.
            doc.PreserveWhitespace = True

            Dim strHtml As String = strInnerHTML

            ' Empty or null input returns Nothing before any conversion work.
            If String.IsNullOrEmpty(strHtml) Then
                Return Nothing
            End If

            strHtml = strHtml.Replace("<P>", "")
            strHtml = strHtml.Replace("</P>", "")
            ' &nbsp; is not defined in XML, so it becomes the numeric reference that LoadXml
            ' accepts.
            strHtml = strHtml.Replace("&nbsp;", "&#160;")

            ' BR has no closing tag in HTML, so it is made self-closing to parse as XML.
            strHtml = strHtml.Replace("<BR>", "<BR/>")

            ' fix line feed and carriage returns
            strHtml = strHtml.Replace(vbCrLf, "<BR/>")
            ' CRLF must be replaced before a lone CR. The other order would leave a stray LF after
            ' each BR. A lone LF is not converted.
            strHtml = strHtml.Replace(vbCr, "<BR/>")

            'if <IMG has no self closing slash, then remedy this 
            Dim specialIndex As Integer = 0

            ' Inserts the missing slash, so <IMG src="a.png"> becomes <IMG src="a.png"/>. Only the
            ' upper-case "<IMG" is matched.
            If strHtml.Contains("<IMG") Then
                Dim index As Integer = 0
                index = strHtml.IndexOf("<IMG", index)
                While (index <> -1)
                    specialIndex = strHtml.IndexOf(">", index)
                    'If the tag is not self-closing, the character before the closing bracket is not a forward slash
                    If specialIndex <> -1 AndAlso strHtml(specialIndex - 1) <> "/" Then
                        'If no self-closing tag is available, insert a forward slash so that the self-closing tag is formed
                        strHtml = strHtml.Insert(specialIndex, "/")
                    End If
                    'Get the next index of <IMG that occurs
                    index = strHtml.IndexOf("<IMG", index + 1)
                End While
            End If

            ' Attributes are quoted and P tags removed before parsing, because either would make
            ' LoadXml fail.
            strHtml = FixAttribs(strHtml)
            strHtml = FixPtags(strHtml)

            Try
                ' Wrapping in <tmp> gives a single root to fragments with several top-level nodes.
                ' If the heal fails too, the second failure reaches the outer Catch.
                doc.LoadXml("<tmp>" + strHtml + "</tmp>")
            Catch x As XmlException
                strHtml = ElteNex.Util.HTMLHeal.Heal(strHtml)
                doc.LoadXml("<tmp>" + strHtml + "</tmp>")
            End Try

            Try
                ' A transform failure is logged and Nothing is returned, without a message box.
                m_xmlHTMLtoOM.Transform(doc, xmlw)
            Catch err As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, err.Message)
                Return Nothing
            End Try

            ' Closing flushes the writer into sb. Reading sb before this could miss output.
            xmlw.Close()
            ' parse the resulting xml document into an XElement
            Return XElement.Parse(sb.ToString)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            ' Failures other than the transform are shown to the user in full as well as being
            ' logged.
            MessageBox.Show(ex.ToString())
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fix links that have other links nested or a single image inside them so that change tracking etc is not broken
    ''' </summary>
    ''' <param name="el">The PageXml node whose links to fix</param>
    ''' <returns>The new node with links fixed</returns>
    Private Shared Function FixLinks(ByVal el As XElement) As XElement
        Dim firstChild As XElement
        For Each objOMLink As XElement In el.Descendants("A")
            ' Only links holding exactly one child element are rewritten.
            If objOMLink.HasElements AndAlso objOMLink.Elements.Count <= 1 Then
                ' these conditions will always be true if we got valid output from
                ' the initial HTML->PageXml conversion XSLT                 
                ' -----------------------------
                ' first move descendant links up a level to be siblings of the link
                ' we then put the contained link inside the inner text element

                firstChild = objOMLink.FirstNode

                ' Links that wrap only an image are left unchanged.
                If (firstChild.Name = "IMG") Then Continue For

                If firstChild.HasElements Then
                    Dim descendantTextNode As XElement = firstChild.FirstNode

                    ' find the contained run element
                    While (descendantTextNode.HasElements)
                        descendantTextNode = descendantTextNode.FirstNode
                    End While

                    ' clear the contents of the link
                    objOMLink.RemoveNodes()
                    objOMLink.Value = descendantTextNode.Value

                    ' remove nested links
                    descendantTextNode.RemoveAll()

                    'Add the contents in order:
                    '     1)     The removed link copy we prepared earlier
                    '     2)     This link, containing the stripped down run contents
                    '     3)     the original link contents back the way they were
                    descendantTextNode.Add(objOMLink)

                    objOMLink.AddAfterSelf(firstChild)

                    If objOMLink Is Nothing = False Then
                        Try
                            ' Renaming marks the original link for removal once the loop ends.
                            objOMLink.Name = "OFD"
                        Catch ex As Exception
                            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                        End Try
                    End If

                End If
            End If
        Next
        ' Removal waits until after the loop, so the tree is not changed while Descendants is
        ' being enumerated.
        el.Descendants("OFD").Remove()
        el.ToString()
        Return el
    End Function


    Private Shared Function FixAttribs(ByVal strInput As String) As String
        Return m_regExpFixAttribs.Replace(strInput, "${prop}=""${val}""")
    End Function
    Private Shared Function FixPtags(ByVal strInput As String) As String
        Return m_regExpFixPtags.Replace(strInput, "")
    End Function


End Class
