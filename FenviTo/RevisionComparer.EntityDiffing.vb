Imports System.Xml
Imports System.Xml.Linq
Imports System.Xml.XPath
Imports System.Text.RegularExpressions
Imports System.Runtime.CompilerServices
Imports Microsoft.XmlDiffPatch
Imports QUAVOVEXLogging
Imports QuataLix
Partial Public MustInherit Class RevisionComparer

    ''' <summary>
    ''' removes the modification metadata and service level from both entities
    ''' </summary>
    ''' <param name="xFirstEntity"></param>
    ''' <param name="xSecondEntity"></param>
    ''' <remarks></remarks>
    Private Shared Sub RemoveEntityMetaData(ByVal xFirstEntity As XElement, ByVal xSecondEntity As XElement)
        Try
            ' Modification dates, user ids and the service level are dropped from both entities so
            ' that they never count as differences. Any exception here is swallowed and the
            ' entities stay as they were.
            xFirstEntity.Descendants(XName.Get("lastModifiedDate")).Remove()
            xFirstEntity.Descendants(XName.Get("lastModifiedUserID")).Remove()
            xSecondEntity.Descendants(XName.Get("lastModifiedDate")).Remove()
            xSecondEntity.Descendants(XName.Get("lastModifiedUserID")).Remove()

            xFirstEntity.Descendants(XName.Get("serviceLevel")).Remove()
            xSecondEntity.Descendants(XName.Get("serviceLevel")).Remove()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' removes some discrepencies between unicode versions of whitespace
    ''' </summary>
    ''' <param name="xEntity"></param>
    ''' <remarks></remarks>
    Private Shared Sub CleanXMLOfWhitespace(ByRef xEntity As XElement)
        Try
            ' These bytes are decoded as UTF-8 so that the search string is in the same form as
            ' the text of the already-decoded entity string.
            Dim nbsp() As Byte = {194, 160}
            Dim sNbsp As String = System.Text.Encoding.UTF8.GetString(nbsp)

            ' to handle all the cases where word is pasting insane characters in
            Dim entityString As String = xEntity.ToString().Replace(sNbsp, " ")

            ' Whitespace between tags is collapsed, so "<a>\n  <b/>" becomes "<a><b/>" and
            ' indentation does not count as a difference. A whitespace-only value such as "<Txt>
            ' </Txt>" also becomes empty.
            Dim regex As New Regex(">\s*<")
            entityString = regex.Replace(entityString, "><")

            ' Reassigning the ByRef argument replaces the caller's element with a new element that
            ' has no parent. If parsing fails, the caller keeps the old element.
            xEntity = XElement.Parse(entityString.Trim)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both arguments are ByRef. They are cleaned in place, and when differences are reported the
    ''' first one is replaced by the reconstructed original entity.
    ''' </summary>
    Public Shared Function GetXmlDiffOnEntities(ByRef xFirstEntityBody As XElement, _
                                                ByRef xSecondEntityBody As XElement) As Boolean
        Dim xmlDiffBuilder As New XDocument
        Dim bDifferencesFound As Boolean = False


        ' for this, we only want the entity description and keywords
        CleanupEntityFragment(xFirstEntityBody)
        CleanupEntityFragment(xSecondEntityBody)


        ' if they are equal already, shortcircuit
        If XNode.DeepEquals(xFirstEntityBody, xSecondEntityBody) Then
            Return bDifferencesFound

        Else


            Try
                ' If the diff throws, the exception is swallowed and xmlDiffBuilder may be left
                ' empty. The outcome then depends only on XmlDiffIsValid.
                Using XmlDiffWriter As XmlWriter = xmlDiffBuilder.CreateWriter
                    bDifferencesFound = New XmlDiff(XmlDiffOptions.None).Compare(xFirstEntityBody.CreateReader, xSecondEntityBody.CreateReader, XmlDiffWriter)

                    ' flush here to keep last entries from being null
                    XmlDiffWriter.Flush()
                End Using
            Catch ex As Exception
            End Try

            ' check does it pass relaxed NG spec
            If RevisionComparer.XmlDiffIsValid(xmlDiffBuilder) Then
                ' The entities are only annotated when the diff output passes validation. The
                ' Compare result is not consulted at this point.
                RevisionComparer.BuildUpDifferenceXML(xFirstEntityBody, xSecondEntityBody)
                bDifferencesFound = True

            Else

                bDifferencesFound = False
            End If
            Return bDifferencesFound
        End If
    End Function


#Region "Entity diffing"
    ''' <summary>
    ''' Returns all the keywords with their values. Notice that this only goes one level deep by using the below method for determination.
    ''' </summary>
    ''' <param name="xOriginalEntity"></param>
    ''' <param name="xChangedEntity"></param>
    ''' <remarks></remarks>
    Public Shared Sub BuildUpDifferenceXML(ByRef xOriginalEntity As XElement, ByRef xChangedEntity As XElement)

        'We need to reconstruct the original entity showing all the added elements as empty and add some attributes
        xOriginalEntity = RevisionComparer.ReconstructOriginalEntity(xOriginalEntity, xChangedEntity)
        ' The order matters. The added marks set during reconstruction are read first. Parked and
        ' changed marks are written next. Removal goes last, because it deletes nodes that the
        ' earlier passes still look up by id.
        RevisionComparer.InsertAdditionInlineXML(xOriginalEntity, xChangedEntity)
        RevisionComparer.InsertParkedChangesInlineXML(xOriginalEntity, xChangedEntity)
        RevisionComparer.InsertChangesInlineXML(xOriginalEntity, xChangedEntity)
        RevisionComparer.InsertRemovesInlineXML(xOriginalEntity, xChangedEntity)

    End Sub

    ''' <summary>
    '''Creates an skipeleton of the entity from the changed that includes deleted keyword names
    ''' This is the reconstructed original entity.
    ''' Every keyword that has been deleted is added as an empty keyword
    ''' </summary>
    ''' <param name="xOriginalEntity"></param>
    ''' <param name="xChangedEntity"></param>
    ''' <remarks></remarks>
    Private Shared Function ReconstructOriginalEntity(ByVal xOriginalEntity As XElement, _
                                                      ByVal xChangedEntity As XElement) As XElement
        ' The skeleton keeps only the nested Pr elements with their id children. Everything else
        ' is refilled from the original version.
        Dim xReconstructedEntity As XElement = RevisionComparer.GetEntityStructure(xChangedEntity)
        For Each xNewKeyword As XElement In xReconstructedEntity.Descendants(XName.Get("Pr"))

            Dim sUniqueId As String = xNewKeyword.Elements(XName.Get("id")).Value
            ' Keywords are matched by the value of their id child element, and only the first
            ' match is used. A keyword without an id gives Nothing, which VB treats as equal to an
            ' empty string, so such keywords all match the first id-less keyword.
            Dim xOriginalKeyword As XElement = xOriginalEntity.Descendants(XName.Get("Pr")).Where(Function(xTmp) xTmp.Elements(XName.Get("id")).Value = _
                                                                                                      sUniqueId).FirstOrDefault()

            If xOriginalKeyword Is Nothing Then
                'the keyword is not in the original so it was added
                Dim xCopiedKeyword As XElement = xChangedEntity.Descendants(XName.Get("Pr")).Where(Function(xTmp) xTmp.Elements(XName.Get("id")).Value = _
                                                         sUniqueId).FirstOrDefault()
                If xCopiedKeyword IsNot Nothing Then
                    ' Copying the keyword leaves the changed entity untouched when the added mark
                    ' is set.
                    xOriginalKeyword = New XElement(xCopiedKeyword)
                    xOriginalKeyword.@change = CHANGE_ADDED_TEXT
                Else
                    ' The keyword exists in the skeleton but could not be found again in the
                    ' changed entity, so it is left empty.
                    Continue For
                End If

            Else
                'create a copy to ensure that nothing from the original is forced into the new structure
                xOriginalKeyword = New XElement(xOriginalKeyword)
            End If

            ReconstructOriginalKeyword(xOriginalKeyword, xNewKeyword)
        Next
        Return xReconstructedEntity
    End Function
    ''' <summary>
    ''' This takes the attributes and children of the original keyword. Its PrV content is merged
    ''' in, while any nested Pr elements already in the skeleton are kept.
    ''' </summary>
    Private Shared Sub ReconstructOriginalKeyword(ByVal xOriginalKeyword As XElement, ByRef xNewKeyword As XElement)
        xNewKeyword.Attributes().Remove()
        For Each node As XAttribute In xOriginalKeyword.Attributes()
            xNewKeyword.Add(node)
        Next
        'brute force add the original children
        For Each xChild As XElement In xOriginalKeyword.Elements()
            ' The id is already present in the skeleton, and PrV is merged separately below. Other
            ' children are appended after the existing ones.
            If xChild.Name.LocalName <> "PrV" And xChild.Name.LocalName <> "id" Then
                xNewKeyword.Add(xChild)
            End If
        Next
        'now add the keyword values
        Dim xOrigValue As XElement = xOriginalKeyword.Elements(XName.Get("PrV")).FirstOrDefault()
        If xOrigValue IsNot Nothing Then
            'The keyword has a value
            If xNewKeyword.Elements(XName.Get("PrV")).FirstOrDefault() Is Nothing Then
                ' the original keyword has a value, but the new one doesn't
                Dim newPrN As XElement = xNewKeyword.Elements(XName.Get("PrN")).FirstOrDefault()
                Dim newPrV As New XElement(XName.Get("PrV"))
                newPrV.Add("")
                ' This requires a PrN element, which the loop above copied from the original
                ' keyword.
                newPrN.AddAfterSelf(newPrV)
            End If
            For Each node As XElement In xOrigValue.Elements()
                ' Nested keywords are skipped here because the skeleton already holds them, taken
                ' from the changed version.
                If node.Name.LocalName <> "Pr" Then
                    Dim xTmp As XElement = xNewKeyword.Elements(XName.Get("PrV")).FirstOrDefault()
                    xTmp.Add(New XElement(node)) 'this is a copy
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' This is to unravel the simple case and also minimize first pass recursion
    ''' </summary>
    ''' <param name="xEntity"></param>
    ''' <remarks></remarks>
    Private Shared Function GetEntityStructure(ByVal xEntity As XElement) As XElement
        Dim xCopy As XElement = New XElement(xEntity)
        ' Every child of a Pr must be an element, because each node is cast to XElement. Nodes are
        ' only tagged at this stage, because removing them while the query is being enumerated
        ' would cut the enumeration short.
        For Each description As XElement In xCopy.Descendants(XName.Get("Pr")).Nodes()
            If description.Name.LocalName <> "PrV" And description.Name.LocalName <> "id" Then
                description.@REMOVETHIS = "true"
            End If
        Next
        For Each xKeywordValue As XElement In xCopy.Descendants(XName.Get("PrV"))
            ' A PrV with no nested keyword is dropped entirely. Otherwise only its nested keywords
            ' are kept.
            If xKeywordValue.Elements(XName.Get("Pr")).FirstOrDefault() Is Nothing Then
                xKeywordValue.@REMOVETHIS = "true"

            Else
                For Each desc As XElement In xKeywordValue.Nodes()
                    If desc.Name.LocalName <> "Pr" And desc.Name.LocalName <> "id" Then
                        desc.@REMOVETHIS = "true"
                    End If
                Next
            End If
        Next

        'remove all tagging fragments found
        xCopy.DescendantsAndSelf().Where(Function(xTmp) Not String.IsNullOrEmpty(xTmp.@REMOVETHIS)).Remove()
        'remove all attributes of the keywords except the id
        For Each xKeywordValue As XElement In xCopy.Descendants(XName.Get("Pr"))
            Dim sUniqueID As String = xKeywordValue.@id

            xKeywordValue.Attributes.Remove()
            'put the ID back because it correlates the original and changed versions of the same description tag
            xKeywordValue.@id = sUniqueID
        Next
        Return xCopy
    End Function
    ''' <summary>
    ''' looks for changes in the keyword containers and adds attributes to the changed version, indicating addition inline
    ''' </summary>
    ''' <param name="xOriginalEntity"></param>
    ''' <param name="xChangedEntity"></param>
    ''' <remarks></remarks>
    Public Shared Sub InsertAdditionInlineXML(ByRef xOriginalEntity As XElement, ByRef xChangedEntity As XElement)
        Dim sUniqueID As String
        Dim xOriginalKeyword As XElement
        For Each xChangedKeywordValue As XElement In xChangedEntity.Descendants(XName.Get("Pr"))
            sUniqueID = xChangedKeywordValue.Elements(XName.Get("id")).Value
            xOriginalKeyword = xOriginalEntity.Descendants(XName.Get("Pr")).Where(Function(xTmp) xTmp.Elements(XName.Get("id")).Value = sUniqueID).FirstOrDefault()
            If xOriginalKeyword IsNot Nothing Then
                If xOriginalKeyword.@change = CHANGE_ADDED_TEXT Then
                    xChangedKeywordValue.@change = CHANGE_ADDED_TEXT
                End If
            End If
        Next

    End Sub


    Public Shared Sub InsertRemovesInlineXML(ByRef xOriginalEntity As XElement, ByRef xChangedEntity As XElement)
        Dim sUniqueID As String
        Dim xModifiedKeyword As XElement
        ' This only visits keywords that already carry change="removed" in the changed entity.
        For Each xOriginalKeywordValue As XElement In xChangedEntity.Descendants(XName.Get("Pr")).Where(Function(tmpElem) tmpElem.@change = "removed")

            sUniqueID = xOriginalKeywordValue.Elements(XName.Get("id")).Value
            xModifiedKeyword = xOriginalEntity.Descendants(XName.Get("Pr")).Where(Function(xTmp) xTmp.Elements(XName.Get("id")).Value = sUniqueID).FirstOrDefault()
            Dim bIsExcluded As Boolean = False
            ' If isExcluded is missing or cannot be parsed, the keyword is left as it is.
            If xModifiedKeyword IsNot Nothing AndAlso Boolean.TryParse(xModifiedKeyword.Elements(XName.Get("isExcluded")).Value, bIsExcluded) Then

                If Not bIsExcluded Then
                    xOriginalKeywordValue.@change = CHANGE_REMOVED_TEXT
                Else
                    ' An excluded keyword is dropped from both entities instead of being shown as
                    ' removed.
                    xModifiedKeyword.@REMOVETHIS = "true"
                    xOriginalKeywordValue.@REMOVETHIS = "true"
                End If
            End If
        Next

        ' Removal happens after the loop, for the same deferred-query reason as the tagging in
        ' GetEntityStructure.
        xOriginalEntity.DescendantsAndSelf().Where(Function(xTmp) Not String.IsNullOrEmpty(xTmp.@REMOVETHIS)).Remove()
        xChangedEntity.DescendantsAndSelf().Where(Function(xTmp) Not String.IsNullOrEmpty(xTmp.@REMOVETHIS)).Remove()
    End Sub

    Public Shared Sub InsertParkedChangesInlineXML(ByRef xOriginalEntity As XElement, ByRef xChangedEntity As XElement)
        Dim sUniqueID As String
        Dim xOriginalKeyword As XElement
        For Each xChangedKeyword As XElement In xChangedEntity.Descendants(XName.Get("Pr"))
            sUniqueID = xChangedKeyword.Elements(XName.Get("id")).Value
            xOriginalKeyword = xOriginalEntity.Descendants(XName.Get("Pr")).Where(Function(xTmp) xTmp.Elements(XName.Get("id")).Value = _
                                                                                      sUniqueID).FirstOrDefault()
            ' Keywords with no child elements in the reconstructed original are skipped.
            If xOriginalKeyword IsNot Nothing AndAlso xOriginalKeyword.Elements.Count > 0 Then
                Dim xOrigIsParkedNode As XElement = xOriginalKeyword.Elements(XName.Get("isParked")).FirstOrDefault()
                Dim xChangedIsParkedNode As XElement = xChangedKeyword.Elements(XName.Get("isParked")).FirstOrDefault()
                If xOrigIsParkedNode IsNot Nothing And xChangedIsParkedNode IsNot Nothing Then

                    ' CBool accepts "true" or "false" in any case, and also numeric strings. Any
                    ' other value throws, and the exception is not caught.
                    Dim bOriginalParkingState As Boolean = CBool(xOrigIsParkedNode.Value)
                    Dim bChangedParkingState As Boolean = CBool(xChangedIsParkedNode.Value)
                    If Not bOriginalParkingState And bChangedParkingState Then
                        ' A keyword is marked only when its parked state flips. This overwrites an
                        ' added mark set earlier on the same keyword.
                        xChangedKeyword.@change = CHANGE_PARKED_TEXT
                    End If
                    If bOriginalParkingState And Not bChangedParkingState Then
                        xChangedKeyword.@change = CHANGE_UNPARKED_TEXT
                    End If

                End If
            End If
        Next
    End Sub
    Public Shared Sub InsertChangesInlineXML(ByRef xOriginalEntity As XElement, ByRef xChangedEntity As XElement)
        Dim sUniqueID As String
        Dim xOriginalKeyword As XElement
        For Each xChangedKeyword As XElement In xChangedEntity.Descendants(XName.Get("Pr"))
            sUniqueID = xChangedKeyword.Elements(XName.Get("id")).Value
            ' Keywords without an id are not compared.
            If Not String.IsNullOrEmpty(sUniqueID) Then
                xOriginalKeyword = xOriginalEntity.Descendants(XName.Get("Pr")).Where(Function(xTmp) xTmp.Elements(XName.Get("id")).Value = _
                                                                                          sUniqueID).FirstOrDefault()
                If xOriginalKeyword IsNot Nothing AndAlso xOriginalKeyword.Nodes.Count > 0 Then
                    'if there is no keyword value tag and there never has been, there is nothing to change.
                    If Not (xChangedKeyword.Elements(XName.Get("PrV")).FirstOrDefault Is Nothing And xOriginalKeyword.Elements(XName.Get("PrV")).FirstOrDefault() Is Nothing) Then
                        'the values at the keyword container are different
                        If xChangedKeyword.Elements(XName.Get("PrV")).FirstOrDefault IsNot Nothing And xOriginalKeyword.Elements(XName.Get("PrV")).FirstOrDefault Is Nothing Then
                            'if there is a value added and the original value was empty, mark it added
                            'added is already handled, this just means there is something added inside the child keyword.

                            If xChangedKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).Nodes.Count > 0 Then
                                ' When the attribute axis is set on a collection, it applies to
                                ' the first Txt element only.
                                xChangedKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).@change = CHANGE_ADDED_TEXT
                            End If
                        ElseIf xOriginalKeyword.Elements(XName.Get("PrV")).FirstOrDefault() IsNot Nothing And xChangedKeyword.Elements(XName.Get("PrV")).FirstOrDefault() Is Nothing Then
                            'if the original has a value and the changed does not, mark it removed
                            If xOriginalKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).Nodes.Count > 0 Then

                                ' A PrV holding a copy of the original text is appended, so that
                                ' the removed value can still be shown inline.
                                xChangedKeyword.Add(<PrV></PrV>)
                                xChangedKeyword.Elements(XName.Get("PrV")).First().Add(New XElement(xOriginalKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).FirstOrDefault()))
                                xChangedKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).@change = CHANGE_REMOVED_TEXT
                            End If
                        Else
                            ' check things inside the keyword
                            RevisionComparer.CompareKeywordValues(xOriginalKeyword, xChangedKeyword)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' this is to handle the case where the keyword is unchanged- and the value needs to be compared entirely
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub CompareKeywordValues(ByRef xOriginalKeyword As XElement, _
                                            ByRef xChangedKeyword As XElement)
        ' this gets the value of each. If neither has a value, we won't do anything
        Dim xOriginalKeywordValue As XElement = xOriginalKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).FirstOrDefault()
        Dim xChangedKeywordValue As XElement = xChangedKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).FirstOrDefault()
        ' If neither keyword has a Txt element, nothing is marked. A Txt element with no nodes
        ' counts as an empty value.
        If Not (xOriginalKeywordValue Is Nothing And xChangedKeywordValue Is Nothing) Then
            If (xOriginalKeywordValue Is Nothing OrElse xOriginalKeywordValue.Nodes.Count = 0) And (xChangedKeywordValue IsNot Nothing AndAlso xChangedKeywordValue.Nodes.Count > 0) Then
                'if there is a value added and the original value was empty, mark it added
                'a little redundant on the keyword value and keyword, but gives room for additional changes such as Date, List, etc.
                xChangedKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).@change = CHANGE_ADDED_TEXT
            ElseIf (xOriginalKeywordValue IsNot Nothing AndAlso xOriginalKeywordValue.Nodes.Count > 0) And (xChangedKeywordValue Is Nothing OrElse xChangedKeywordValue.Nodes.Count = 0) Then

                'if the original has a value and the changed does not, mark it removed
                xChangedKeyword.Add(<PrV></PrV>)
                xChangedKeyword.Elements(XName.Get("PrV")).First().Add(New XElement(xOriginalKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).FirstOrDefault()))
                xChangedKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).@change = CHANGE_REMOVED_TEXT

            ElseIf (xOriginalKeywordValue IsNot Nothing AndAlso xOriginalKeywordValue.Nodes.Count > 0) And (xChangedKeywordValue IsNot Nothing AndAlso xChangedKeywordValue.Nodes.Count > 0) Then
                'this is a fairly costly step and is only terminal in a non-terminal case, so let's have it last in the chain.
                Dim bIsSame As Boolean = RevisionComparer.GetKeywordValuesAreIdentical(xOriginalKeywordValue, xChangedKeywordValue)
                If Not bIsSame Then
                    xChangedKeyword.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).@change = CHANGE_CHANGED_TEXT
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' compares two fragments to see if they are equivalent. This says nothing about the original structure vs the changed
    ''' </summary>
    ''' <param name="xFirstKeywordValue"></param>
    ''' <param name="xSecondKeywordValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetKeywordValuesAreIdentical(ByRef xFirstKeywordValue As XElement, _
                                                        ByRef xSecondKeywordValue As XElement) As Boolean
        Dim xmlDiffBuilder As New XDocument
        Dim bDifferencesFound As Boolean = False

        ' Both values must exist; callers only reach this point when both have content.
        If xFirstKeywordValue Is Nothing Or xSecondKeywordValue Is Nothing Then
            Throw New Exception("GetKeywordValuesAreIdentical: empty keyword values")
        End If


        ' if base case is true, no need to go on
        If XNode.DeepEquals(xFirstKeywordValue, xSecondKeywordValue) Then
            Return True

        Else

            ' Only the trimmed text is compared here. So "<Txt><b>a</b></Txt>" and "<Txt> a
            ' </Txt>" both count as identical to "<Txt>a</Txt>".
            If xFirstKeywordValue.Value.Trim.Equals(xSecondKeywordValue.Value.Trim) Then
                Return True
            End If


            Try
                Using XmlDiffWriter As XmlWriter = xmlDiffBuilder.CreateWriter
                    bDifferencesFound = New XmlDiff(XmlDiffOptions.None).Compare(xFirstKeywordValue.CreateReader, xSecondKeywordValue.CreateReader, XmlDiffWriter)

                    ' flush here to keep last entries from being null
                    XmlDiffWriter.Flush()
                End Using
            Catch ex As Exception
            End Try

            ' check if the result is good. If not, mark as different
            If Not bDifferencesFound Then
                If Not XmlDiffIsValid(xmlDiffBuilder) Then
                    bDifferencesFound = True
                End If
            End If


            Return bDifferencesFound
        End If


    End Function
#End Region

End Class
