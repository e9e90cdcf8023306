' Applies an XSLT stylesheet, given as a string, to an XML string and returns the output text.
' TransformXml parses the stylesheet and passes it to DoTransform. DoTransform parses the input,
' compiles the stylesheet with script enabled, adds any string parameters and writes the result to
' a StringWriter. Parse, load and transform errors are rethrown to the caller.
Imports System.Xml.Linq
Imports System.Xml.Xsl
Imports System.IO

Public MustInherit Class XslUtility
    Public Shared Function TransformXml(ByVal strXml As String, ByVal strXsl As String, Optional ByVal params As Dictionary(Of String, String) = Nothing) As String
        Try
            Return DoTransform(XDocument.Parse(strXsl), strXml, params)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Shared Function DoTransform(ByVal xslMarkup As XDocument, _
                                        ByVal strXml As String, _
                                        Optional ByVal params As Dictionary(Of String, String) = Nothing) As String

        Dim strTransformXml As String = ""
        ' For empty or null input the result is an empty string and the stylesheet is never
        ' compiled, although malformed XSL has already thrown in TransformXml.
        If Not String.IsNullOrEmpty(strXml) Then
            Try
                Dim xmlDoc As XElement = XElement.Parse(strXml)
                ' transform
                Using sw As New StringWriter
                    Dim xslCompiledTransform As New XslCompiledTransform()
                    Dim xslSettings As New XsltSettings()
                    xslSettings.EnableScript = True
                    ' Passing Nothing as the resolver leaves external resources unresolved during
                    ' loading.
                    xslCompiledTransform.Load(xslMarkup.CreateReader, xslSettings, Nothing)
                    Dim xsltArgs As New XsltArgumentList

                    If (params IsNot Nothing AndAlso params.Count > 0) Then
                        For Each de As KeyValuePair(Of String, String) In params
                            ' The empty namespace URI lets each key match an unprefixed top-level
                            ' xsl:param.
                            xsltArgs.AddParam(de.Key, "", de.Value)
                        Next
                    End If

                    xslCompiledTransform.Transform(xmlDoc.CreateReader(), xsltArgs, sw)
                    strTransformXml = sw.ToString()
                End Using
            Catch ex As Exception
                Throw
            End Try
        End If
        Return strTransformXml
    End Function
End Class
