' Builds XML reports of how a system's entities differ between a labelled snapshot and either a
' second label or the system's current state. The public CompareEntities takes the current entity
' elements from the system's revision XML and passes them to the private overload. That overload
' loads each entity's stored body from the label or labels, pairs entities by ID, and emits added,
' deleted or compared elements. GetLabelInfoXML describes the two sides being compared, and
' AddChangeSummary totals the change markers in a finished comparison into a Summary element.
Imports DorvaBex
Imports System.Xml.Linq
Imports ElteNex
Imports QUAVOVEXLogging
Partial Public MustInherit Class RevisionComparer

#Region "Entities"

    ''' <summary>
    ''' Only Ent elements at Root/Ents/Ents/Ent are taken; they supply the set of entity IDs to
    ''' compare and, when no second label is given, the right-hand side of the comparison.
    ''' </summary>
    Public Shared Function CompareEntities(objSpecification As Specification, objSystem As SystemEntity, objFirstLabel As Label, Optional objSecondLabel As Label = Nothing) As XElement
        Dim lst = From x In objSystem.GetSystemXMLForRevision.Root.Elements("Ents").Elements("Ents").Elements("Ent") _
                  Select x

        Return CompareEntities(objSpecification, lst.ToList, objFirstLabel, objSecondLabel)

    End Function

    ''' <summary>
    ''' Without a second label, the pos 2 Label stands for the current state: it carries
    ''' istoday="true" and only a LabelText of TODAY_LABEL_TEXT, with no id, reason, prefix, date or
    ''' creator.
    ''' </summary>
    Private Shared Function GetLabelInfoXML(objFirstLabel As Label, Optional objSecondLabel As Label = Nothing) As XElement
        Dim xLabelInfo As New XElement("Labels")
        xLabelInfo.Add("")
        Dim xMain As XElement = xLabelInfo

        With xMain
            Dim xelName As XElement

            'first label
            xelName = <Label pos="1" id=<%= objFirstLabel.LabelID %>>
                              <LabelText><%= objFirstLabel.Label %></LabelText>
                              <Reason><%= objFirstLabel.Reason %></Reason>
                              <Prefix><%= objFirstLabel.Prefix %></Prefix>
                              <DateCreated><%= objFirstLabel.DateCreated %></DateCreated>
                              <CreatedBy><%= objFirstLabel.CreatedUserID %></CreatedBy>
                          </Label>
            xMain.Add(xelName)

            'second label
            If objSecondLabel IsNot Nothing Then
                With xMain
                    Dim xelName2 As XElement
                    xelName2 = <Label pos="2" id=<%= objSecondLabel.LabelID %>>
                                       <LabelText><%= objSecondLabel.Label %></LabelText>
                                       <Reason><%= objSecondLabel.Reason %></Reason>
                                       <Prefix><%= objSecondLabel.Prefix %></Prefix>
                                       <DateCreated><%= objSecondLabel.DateCreated %></DateCreated>
                                       <CreatedBy><%= objSecondLabel.CreatedUserID %></CreatedBy>
                                   </Label>
                    xMain.Add(xelName2)
                End With
            Else
                Dim xelToday As New XElement("Label")
                xelToday.Add(New XAttribute("pos", "2"))
                xelToday.Add(New XAttribute("istoday", "true"))
                With xelToday
                    Dim xelTodayText As XElement
                    xelTodayText = New XElement("LabelText")
                    xelTodayText.Add(TODAY_LABEL_TEXT)
                    xelToday.Add(xelTodayText)
                End With
                xMain.Add(xelToday)

            End If
        End With

        Return xLabelInfo
    End Function

    ''' <summary>
    ''' The queries look for a child Entities element holding Entity elements, so the Entities
    ''' element returned by CompareEntities must sit under a parent element, and the Summary is
    ''' appended to that parent.
    ''' </summary>
    Private Shared Sub AddChangeSummary(ByRef xComparison As XElement)

        ' Each Change element's whole text must equal one of the CHANGE_* constants to be counted.
        Dim intClauseAdded As Integer = (From x In xComparison.Elements("Entities").Elements("Entity").Elements("Change") _
                                         Where x.Value = CHANGE_ADDED_TEXT _
                                         Select x).Count

        Dim clsClauseChanged As Integer = (From x In xComparison.Elements("Entities").Elements("Entity").Elements("Change") _
                                           Where x.Value = CHANGE_CHANGED_TEXT _
                                           Select x).Count

        Dim clsClauseDeleted As Integer = (From x In xComparison.Elements("Entities").Elements("Entity").Elements("Change") _
                                           Where x.Value = CHANGE_REMOVED_TEXT _
                                           Select x).Count

        Dim clsClauseParked As Integer = (From x In xComparison.Elements("Entities").Elements("Entity").Elements("Change") _
                                          Where x.Value = CHANGE_PARKED_TEXT _
                                          Select x).Count

        Dim clsClauseUnParked As Integer = (From x In xComparison.Elements("Entities").Elements("Entity").Elements("Change") _
                                            Where x.Value = CHANGE_UNPARKED_TEXT _
                                            Select x).Count

        ''+++ Properties Summary
        Dim lstProperties As List(Of XElement) = (From x In xComparison.Elements("Entities").Elements("Entity").Elements("Version") _
                                Where x.HasAttributes = False AndAlso x.Attribute("isExcluded") Is Nothing _
                                Select x).ToList()


        ' Only Version elements with no attributes at all feed the property counts, so a version
        ' carrying any attribute is left out of every property and value total; Descendants finds
        ' Pr elements at any depth below those versions.
        Dim intPropertiesAdded As Integer = (From x In lstProperties.Descendants("Pr") _
                                             Where x.Value = PROPERTY_CHANGE_ADDED_TEXT _
                                             Select x).Count

        Dim intPropertiesChanged As Integer = (From x In lstProperties.Descendants("Pr") _
                                               Where x.Value = PROPERTY_CHANGE_CHANGED_TEXT _
                                               Select x).Count

        Dim intPropertiesDeleted As Integer = (From x In lstProperties.Descendants("Pr") _
                                               Where x.Value = PROPERTY_CHANGE_DELETED_TEXT _
                                               Select x).Count

        Dim clsPropertiesParked As Integer = (From x In lstProperties.Descendants("Pr") _
                                              Where x.Value = PROPERTY_CHANGE_PARKED_TEXT _
                                              Select x).Count

        Dim clsPropertiesUnParked As Integer = (From x In lstProperties.Descendants("Pr") _
                                                Where x.Value = PROPERTY_CHANGE_UNPARKED_TEXT _
                                                Select x).Count

        ''+++ Properties Values Summary
        Dim intPropValuesAdded As Integer = (From x In lstProperties.Descendants("Pr").Elements("PrV").Elements("Txt") _
                                             Where x.Value = PROPERTY_CHANGE_ADDED_TEXT _
                                             Select x).Count

        ' Value counts look only at Txt elements directly under PrV directly under a Pr, and
        ' values have no parked or unparked count.
        Dim intPropValuesChanged As Integer = (From x In lstProperties.Descendants("Pr").Elements("PrV").Elements("Txt") _
                                               Where x.Value = PROPERTY_CHANGE_CHANGED_TEXT _
                                               Select x).Count

        Dim intPropValuesDeleted As Integer = (From x In lstProperties.Descendants("Pr").Elements("PrV").Elements("Txt") _
                                               Where x.Value = PROPERTY_CHANGE_DELETED_TEXT _
                                               Select x).Count

        ' The totals combine levels: with 2 entity Change elements holding the added text, 3 added
        ' Pr and 1 added Txt, intAdded is 2 + 3 + 1 = 6. Changed sums only property and value
        ' changes, so clsClauseChanged appears only in its own ClauseChanged element.
        Dim intAdded As Integer = intClauseAdded + intPropertiesAdded + intPropValuesAdded
        Dim intChanged As Integer = intPropertiesChanged + intPropValuesChanged
        Dim intRemoved As Integer = clsClauseDeleted + intPropertiesDeleted + intPropValuesDeleted

        Dim intParked As Integer = clsClauseParked + clsPropertiesParked
        Dim intUnparked As Integer = clsClauseUnParked + clsPropertiesUnParked

        Dim xChangeSummary As New XElement("Summary")
        xChangeSummary.Add("")
        Dim xMain As XElement = xChangeSummary
        ' A counter becomes a child element only when it is greater than zero, so a comparison
        ' with no changes yields an empty Summary, and readers must treat a missing element as
        ' zero.
        With xMain
            If intClauseAdded > 0 Then
                Dim xel As New XElement("ClauseAdded")
                xel.Add(intClauseAdded)
                .Add(xel)
            End If

            If clsClauseChanged > 0 Then
                Dim xel As New XElement("ClauseChanged")
                xel.Add(clsClauseChanged)
                .Add(xel)
            End If

            If clsClauseDeleted > 0 Then
                Dim xel As New XElement("ClauseRemoved")
                xel.Add(clsClauseDeleted)
                .Add(xel)
            End If

            If clsClauseParked > 0 Then
                Dim xel As New XElement("ClauseParked")
                xel.Add(clsClauseParked)
                .Add(xel)
            End If

            If clsClauseUnParked > 0 Then
                Dim xel As New XElement("ClauseUnparked")
                xel.Add(clsClauseUnParked)
                .Add(xel)
            End If
            If intAdded > 0 Then
                Dim xel As New XElement("Added")
                xel.Add(intAdded)
                .Add(xel)
            End If

            If intChanged > 0 Then
                Dim xel As New XElement("Changed")
                xel.Add(intChanged)
                .Add(xel)
            End If

            If intRemoved > 0 Then
                Dim xel As New XElement("Removed")
                xel.Add(intRemoved)
                .Add(xel)
            End If

            If intParked > 0 Then
                Dim xel As New XElement("Parked")
                xel.Add(intParked)
                .Add(xel)
            End If

            If intUnparked > 0 Then
                Dim xel As New XElement("Unparked")
                xel.Add(intUnparked)
                .Add(xel)
            End If
        End With
        ' The element is changed in place, so the caller's reference sees the new Summary as its
        ' last child.
        xComparison.Add(xChangeSummary)
    End Sub

    ''' <summary>
    ''' Side 1 always comes from the first label's stored entities; side 2 is the second label's
    ''' entities or, without one, the current entity XML passed in.
    ''' </summary>
    Private Shared Function CompareEntities(ByVal objSpecification As Specification,
    ByVal lstEntitiesXML As List(Of XElement),
    ByVal objFirstLabel As Label,
    Optional ByVal objSecondLabel As Label = Nothing) As XElement

        Dim lstEntityGUIDs As New List(Of Guid)
        For Each xEntity As XElement In lstEntitiesXML
            ' Each current entity needs an ID element holding a parseable GUID, otherwise
            ' Guid.Parse throws and no comparison is produced.
            lstEntityGUIDs.Add(Guid.Parse(xEntity.Elements("ID").Value))
        Next

        ' Only label entries whose EntityID is among the current entities are loaded, so entities
        ' that exist only in a label never appear in the result; each BodyXML is decompressed and
        ' parsed as one element.
        Dim lstEntityLabel1 As List(Of LabelLinkInfo) = (From x In objFirstLabel.Entities() Where lstEntityGUIDs.Contains(x.EntityID) Select x).ToList
        Dim lstEntityXML1 As New List(Of XElement)
        For Each objLink As LabelLinkInfo In lstEntityLabel1
            lstEntityXML1.Add(XElement.Parse(Util.Compression.DecompressRepectEncoding(objLink.BodyXML)))
        Next
        Dim lstEntityLabel2 As List(Of LabelLinkInfo) = Nothing
        Dim lstEntityXML2 As New List(Of XElement)
        If objSecondLabel IsNot Nothing Then
            lstEntityLabel2 = (From x In objSecondLabel.Entities() Where lstEntityGUIDs.Contains(x.EntityID) Select x).ToList
            For Each objLink As LabelLinkInfo In lstEntityLabel2
                lstEntityXML2.Add(XElement.Parse(Util.Compression.DecompressRepectEncoding(objLink.BodyXML)))
            Next
        Else
            lstEntityXML2 = lstEntitiesXML
        End If

        Dim xComparison As New XElement("Entities")
        xComparison.Add("")
        Dim xMain As XElement = xComparison
        For Each id As Guid In lstEntityGUIDs
            Dim strID As String = id.ToString
            ' Matching is an exact string comparison with the lowercase, hyphenated form
            ' Guid.ToString produces, so an ID written in another case or format counts as not
            ' found; FirstOrDefault takes the first match if an ID repeats.
            Dim xById1 = From x In lstEntityXML1 Where x.Elements("ID").Value = strID Select x
            Dim xEntity1 As XElement = xById1.FirstOrDefault
            Dim xById2 = From x In lstEntityXML2 Where x.Elements("ID").Value = strID Select x
            Dim xEntity2 As XElement = xById2.FirstOrDefault

            ' An entity present in side 1 but missing from side 2 fits none of the branches and is
            ' left out of the result.
            If xEntity1 Is Nothing And xEntity2 Is Nothing Then
                'cannot compare
            ElseIf xEntity1 Is Nothing And xEntity2 IsNot Nothing Then
                'entity added
                If xEntity2.Elements("isExcluded").Value Then
                    'do not show excluded entities
                Else
                    ' The isExcluded text is converted implicitly to Boolean, so it must read as a
                    ' Boolean value such as true or false.
                    xMain.Add(GetEntityAddedXML(strID, xEntity2))
                End If
            ElseIf xEntity1 IsNot Nothing And xEntity2 IsNot Nothing Then
                'Compare differences between Both
                'deleted or modified
                Dim bExcluded1 As Boolean = xEntity1.Elements("isExcluded").Value
                Dim bExcluded2 As Boolean = xEntity2.Elements("isExcluded").Value

                ' Exclusion is treated like absence. Excluded on both sides is skipped, excluded
                ' only in side 1 reads as added, and excluded only in side 2 reads as deleted;
                ' only entities included on both sides are compared in detail.
                If bExcluded1 And bExcluded2 Then
                    'skip
                ElseIf bExcluded1 And Not bExcluded2 Then
                    xMain.Add(GetEntityAddedXML(strID, xEntity2))
                ElseIf Not bExcluded1 And bExcluded2 Then
                    xMain.Add(GetEntityDeletedXML(strID, xEntity1))
                Else
                    xMain.Add(GetEntityComparisonXML(xEntity1, xEntity2))
                End If
            End If
        Next

        ' Result children follow the order of the current entity list, with at most one per
        ' entity.
        Return xComparison
    End Function



#End Region

End Class
