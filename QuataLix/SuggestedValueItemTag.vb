' Builds a suggested-value tag from a SuggestedValue and one of its SuggestedValueResult entries.
' The result's raw Value XML is stored unchanged, and QUAVOVEXPageXML hands back only its first
' Txt child. The display title is produced in two steps: GetFriendlyValue flattens that Txt
' element to text, and FormatValue decodes entities and doubles ampersands.
Imports ElteNex.QUAVOVEXOnlineService
Imports System.Text
Imports System.Web
Imports QuataLix.QUAVOVEXSuperBoxItemTag

Public Class SuggestedValueItemTag
    Inherits QUAVOVEXSuperBoxItemTag

    Public Overrides ReadOnly Property TagType As TagTypes
        Get
            Return TagTypes.SuggestedValue
        End Get
    End Property


    Public Overloads Overrides Property DisplayTitle As String

    Public Property Group As String

    Public Property SubGroup As String

    Public Property WorkSection As String

    Public Property Clause As String

    Public Property Notation As String

    Public Property FriendlyNotation As String

    Public Property QUAVOVEXKeywordID As String

    Public Property ItemPosition As Integer

    Private m_strValue As String

    Public Overrides ReadOnly Property QUAVOVEXPageXML As XElement
        Get
            Dim xelWholeTextBit As XElement
            Dim xelValueOnly As XElement

            Try
                xelWholeTextBit = XElement.Parse(m_strValue)
                ' First throws when the root has no Txt child; that, like malformed XML, ends in
                ' Nothing.
                xelValueOnly = xelWholeTextBit.Elements("Txt").First

                Return xelValueOnly
            Catch ex As Exception
                Return Nothing
            End Try

        End Get
    End Property


    ''' <summary>
    ''' ItemPosition and the stored Value come from the result; the classification fields come from
    ''' the suggested value.
    ''' </summary>
    Public Shared Function CreateItemTag(ByVal objSuggestedValue As SuggestedValue, ByVal objSuggestedValueResult As SuggestedValueResult) As SuggestedValueItemTag
        Dim objNewTag As SuggestedValueItemTag

        objNewTag = New SuggestedValueItemTag With {
            .Clause = objSuggestedValue.Clause,
            .DisplayTitle = FormatValue(GetFriendlyValue(objSuggestedValueResult)),
            .FriendlyNotation = objSuggestedValue.FriendlyNotation,
            .Group = objSuggestedValue.Group,
            .QUAVOVEXKeywordID = objSuggestedValue.QUAVOVEXKeywordId,
            .Notation = objSuggestedValue.Notation,
            .SubGroup = objSuggestedValue.SubGroup,
            .WorkSection = objSuggestedValue.WorkSection,
            .m_strValue = objSuggestedValueResult.Value,
            .ItemPosition = objSuggestedValueResult.ItemPosition
        }

        Return objNewTag
    End Function

    Private Shared Function GetFriendlyValue(ByVal objSuggestedValueResult As SuggestedValueResult) As String

        Try


            Dim xelWholeTextBit As XElement
            Dim sbNewValue As StringBuilder

            xelWholeTextBit = XElement.Parse(objSuggestedValueResult.Value)

            sbNewValue = New StringBuilder

            ' Walks the direct children of the first Txt element. Plain text is kept, and a child
            ' element contributes the text of its first descendant Txt, or failing that its own
            ' leading text; anything else is dropped. For example, <R><Txt>Width
            ' <Man><Txt>Acme</Txt></Man> mm</Txt></R> yields "Width Acme mm".
            Dim xnodCurrentNode As XNode = xelWholeTextBit.Elements("Txt").First.FirstNode
            Do While xnodCurrentNode IsNot Nothing
                If TypeOf xnodCurrentNode Is XText Then
                    ' XText.ToString returns the XML-escaped form, so "&" arrives as "&amp;".
                    ' FormatValue decodes it afterwards.
                    sbNewValue.Append(xnodCurrentNode.ToString)
                Else
                    Dim xelCurrentElement As XElement

                    xelCurrentElement = TryCast(xnodCurrentNode, XElement)
                    If xelCurrentElement IsNot Nothing Then
                        If xelCurrentElement.Descendants("Txt").FirstOrDefault IsNot Nothing Then
                            ' Value joins all descendant text of that Txt and is already
                            ' unescaped, unlike the XText branch.
                            sbNewValue.Append(xelCurrentElement.Descendants("Txt").FirstOrDefault.Value)
                        ElseIf xelCurrentElement.FirstNode IsNot Nothing AndAlso TypeOf xelCurrentElement.FirstNode Is XText Then
                            sbNewValue.Append(xelCurrentElement.FirstNode.ToString)
                        End If
                    End If
                End If

                xnodCurrentNode = xnodCurrentNode.NextNode
            Loop

            Return sbNewValue.ToString
        Catch ex As Exception
            ' Malformed or missing XML, including a root without Txt, falls back to the
            ' service-supplied FriendlyValue.
            Return objSuggestedValueResult.FriendlyValue
        End Try


    End Function

    ''' <summary>
    ''' Example: "A &amp;amp; B" decodes to "A &amp; B" and is returned as "A &amp;&amp; B". If
    ''' either step throws, the input comes back unchanged.
    ''' </summary>
    Private Shared Function FormatValue(ByVal strValue As String) As String
        Dim strTemp As String = ""

        Try
            strTemp = HttpUtility.HtmlDecode(strValue)
            strTemp = strTemp.Replace("&", "&&")
        Catch ex As Exception
            Return strValue
        End Try

        Return strTemp
    End Function
End Class
