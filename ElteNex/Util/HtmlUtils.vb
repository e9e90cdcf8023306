Imports QUAVOVEXLogging

Namespace Util
Public MustInherit Class HtmlUtils

    Public Shared Function ValidateHTML(ByVal elemTmp As HtmlElement, Optional ByVal bDoReplacements As Boolean = True) As HtmlElement

        If String.IsNullOrEmpty(elemTmp.InnerHtml) Then

            Return elemTmp

        End If

        ' Each pass appends an end tag to child elements whose OuterHtml lacks one, and recurses
        ' into their children.
        HTMLHeal(elemTmp)
        HTMLHeal(elemTmp)
        HTMLHeal(elemTmp)

        'Make sure non of the weird div tags are removed by the enter key on ie9+
        'default vb properties do chnage the inner html to p and div tags around what would usually be lines!

        Dim strTmpValue As String

        strTmpValue = elemTmp.InnerHtml

        ' These replacements are case-sensitive. Even when they are skipped, elemTmp's InnerHtml
        ' is still rewritten below.
        If bDoReplacements = True Then
            strTmpValue = strTmpValue.Replace("<P>", "")
            strTmpValue = strTmpValue.Replace("</P>", "")


            strTmpValue = strTmpValue.Replace(vbCrLf, "<BR>")
            strTmpValue = strTmpValue.Replace("&nbsp;", " ").Trim()

        End If

        elemTmp.InnerHtml = strTmpValue
        Return elemTmp


    End Function

    Public Shared Function GetValidHTML(elemTmp As HtmlElement) As String
        Dim strReturn As String = ""

        ' False keeps the "</P>" tags so they can become "<BR/>" here. The caller's element is
        ' still modified.
        Dim elemNewHTML As HtmlElement = ValidateHTML(elemTmp, False)

        If Not elemNewHTML Is Nothing Then
            strReturn = elemNewHTML.InnerHtml

            strReturn = strReturn.Replace("<P>", "")
            strReturn = strReturn.Replace("</P>", "<BR/>")

            ' XML defines no &nbsp; entity, so the numeric form keeps the result parseable as XML.
            strReturn = strReturn.Replace("&nbsp;", "&#160;")
            strReturn = strReturn.Replace("color=#", "color=")
            strReturn = strReturn.Replace("dir=ltr", "dir='ltr'")
            strReturn = strReturn.Replace("<BR>", "<BR/>")
            strReturn = strReturn.Replace("target=_blank", "target=" & Chr(34) & "_blank" & Chr(34))
            strReturn = strReturn.Replace("href=" & Chr(34) & "about:", "href=" & Chr(34))
        End If

        Return strReturn

    End Function

    Private Shared Sub HTMLHeal(ByRef elemTmp As HtmlElement)

        'takes an html tag and scans the child tags for the missing trailing tags.

        Try
            For Each elem As HtmlElement In elemTmp.Children
                If elem.OuterHtml.EndsWith("</" & elem.TagName & ">") = False Then
                    Dim blnSelfClosing As Boolean = False

                    ' br has no end tag, so it is left as it is.
                    If elem.TagName.ToLower = "br" Then
                        blnSelfClosing = True
                    End If
                    If blnSelfClosing = False Then
                        elem.OuterHtml = elem.OuterHtml & "</" & elem.TagName & ">"
                    End If

                End If

                If elem.Children.Count > 0 Then
                    HTMLHeal(elem)
                End If
            Next

        Catch ex As Exception
            ' Failures are logged and shown, not rethrown. Changes already made to the element
            ' stay.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            MessageBox.Show(ex.ToString())
        End Try


    End Sub

    Public Shared Function ClearHTMLTags(strInput) As String
        Dim re1 As New System.Text.RegularExpressions.Regex("<(?![!/]?[ABIU][>\s])[^>]*>")

        If re1.IsMatch(strInput) Then
            Return re1.Replace(strInput, "")
        Else
            Return strInput
        End If

    End Function
End Class
End Namespace
