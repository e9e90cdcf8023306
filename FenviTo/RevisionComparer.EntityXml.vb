' Builds the XML fragment that describes how one entity differs between two labels. The fragment
' is an Entity element with an id, a Change text and two Version children, pos 1 for the first
' label and pos 2 for the second, each holding a Title and a Content with the EBdyU and EBdy
' bodies. For added and deleted entities, both versions show the one entity that exists. For a
' pair of entities, GetEntityComparisonXML first edits both inputs in a fixed order (whitespace
' cleaning, excluded-keyword removal, blank-value removal, metadata removal) and only then
' compares the bodies. Both removal passes tag elements with a REMOVETHIS attribute while
' iterating and detach them in one pass afterwards.
Imports QUAVOVEX.Specification.Common
Imports QUAVOVEX.Specification.Data
Imports QUAVOVEX.Specification.Editor
Imports QUAVOVEX.Logging
Imports System.Xml

Partial Public MustInherit Class RevisionComparer
#Region "Fields"

    'Constants

#End Region

#Region "Shared Methods"
#Region "Helper Methods"
#Region "Get XML"
    ''' <summary>
    ''' Produces the difference as XML for when an entity is added between versions
    ''' </summary>
    ''' <param name="strEntityID">The ID of the entity that has been added</param>
    ''' <param name="xSecondLabelEntity">The entity from the second label that has been added</param>
    ''' <returns>An XElement of the changes</returns>
    ''' <remarks></remarks>
    Private Shared Function GetEntityAddedXML(ByVal strEntityID As String, ByVal xSecondLabelEntity As XElement) As XElement
        ' Both versions take the second label's FullClauseTitle because the entity exists only
        ' there; the Value extension reads only the first matching element.
        Dim xEntity As XElement = <Entity id=<%= strEntityID %>>
                                          <Change><%= CHANGE_ADDED_TEXT %></Change>
                                          <Version pos="1">
                                              <Title><%= xSecondLabelEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                              <Content></Content>
                                          </Version>
                                          <Version pos="2">
                                              <Title><%= xSecondLabelEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                              <Content></Content>
                                          </Version>
                                      </Entity>
        ' Content(0) is the pos 1 version and Content(1) the pos 2 version, in document order.
        ' LINQ to XML copies an element that already has a parent when it is added elsewhere, so
        ' the same bodies can fill both versions. Each Content receives EBdyU before EBdy.
        xEntity.Elements("Version").Elements("Content")(0).Add(xSecondLabelEntity.Elements("EBdyU"))
        xEntity.Elements("Version").Elements("Content")(0).Add(xSecondLabelEntity.Elements("EBdy"))
        xEntity.Elements("Version").Elements("Content")(1).Add(xSecondLabelEntity.Elements("EBdyU"))
        xEntity.Elements("Version").Elements("Content")(1).Add(xSecondLabelEntity.Elements("EBdy"))
        Return xEntity
    End Function

    ''' <summary>
    ''' Produces the difference as XML for when an entity is deleted between versions
    ''' </summary>
    ''' <param name="strEntityID">The ID of the entity that has been deleted</param>
    ''' <param name="xFirstLabelEntity">The entity from the first label that has been deleted</param>
    ''' <returns>An XElement of the changes</returns>
    ''' <remarks></remarks>
    Private Shared Function GetEntityDeletedXML(ByVal strEntityID As String, ByVal xFirstLabelEntity As XElement) As XElement
        ' Mirrors the added case with the removed text; both titles come from the first label
        ' because the entity is gone from the second.
        Dim xEntity As XElement = <Entity id=<%= strEntityID %>>
                                          <Change><%= CHANGE_REMOVED_TEXT %></Change>
                                          <Version pos="1">
                                              <Title><%= xFirstLabelEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                              <Content></Content>
                                          </Version>
                                          <Version pos="2">
                                              <Title><%= xFirstLabelEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                              <Content></Content>
                                          </Version>
                                      </Entity>
        xEntity.Elements("Version").Elements("Content")(0).Add(xFirstLabelEntity.Elements("EBdyU"))
        xEntity.Elements("Version").Elements("Content")(0).Add(xFirstLabelEntity.Elements("EBdy"))
        xEntity.Elements("Version").Elements("Content")(1).Add(xFirstLabelEntity.Elements("EBdyU"))
        xEntity.Elements("Version").Elements("Content")(1).Add(xFirstLabelEntity.Elements("EBdy"))
        Return xEntity
    End Function

    ''' <summary>
    ''' Gets the changes between two versions of the same entity
    ''' </summary>
    ''' <param name="xFirstEntity">The entity from the first label</param>
    ''' <param name="xSecondEntity">The entity from the second label</param>
    ''' <returns>An XElement of the changes</returns>
    ''' <remarks></remarks>
    Public Shared Function GetEntityComparisonXML(ByVal xFirstEntity As XElement, ByVal xSecondEntity As XElement) As XElement
        ' Stays Nothing when the bodies differ under DeepEquals but GetXmlDiffOnEntities reports
        ' neither pair as different, so callers must accept Nothing as no change to report.
        Dim xCheck As XElement = Nothing

        ' The inputs are edited in place, so a caller that still needs the original entities must
        ' pass copies; every later step reads the already stripped trees.
        CleanXMLOfWhitespace(xFirstEntity)
        CleanXMLOfWhitespace(xSecondEntity)

        'Exclude keywords then remove unwanted XML items
        RemoveExcludedKeywords(xFirstEntity, xSecondEntity)

        'FixBlankProperties
        FixBlankProperties(xFirstEntity, xSecondEntity)

        'Remove elements we don't want to show
        RemoveEntityMetaData(xFirstEntity, xSecondEntity)

        ' Compares only the first EBdyU and first EBdy of each side after stripping; DeepEquals
        ' treats two missing bodies as equal, and And evaluates both comparisons even when the
        ' first fails.
        If XNode.DeepEquals(xFirstEntity.Elements("EBdyU").FirstOrDefault, xSecondEntity.Elements("EBdyU").FirstOrDefault) And XNode.DeepEquals(xFirstEntity.Elements("EBdy").FirstOrDefault, xSecondEntity.Elements("EBdy").FirstOrDefault) Then
            ' Equal bodies start as unchanged; the checks below can only overwrite this, and the
            ' later check wins, so a parked transition replaces an edited title.
            Dim strChangeText As String = CHANGE_UNCHANGED_TEXT
            ' The title test uses Ttl, while the Title written into each version uses
            ' FullClauseTitle.
            If xFirstEntity.Elements("PInf").Elements("Ttl").Value <> xSecondEntity.Elements("PInf").Elements("Ttl").Value Then
                strChangeText = CHANGE_EDITED_TITLE_TEXT
            End If
            ' isParked must convert with CBool, such as "true" or "false". Example: first "false"
            ' and second "true" gives the parked text; both "true" leaves the earlier text.
            If Not CBool(xFirstEntity.Elements("isParked").Value) And CBool(xSecondEntity.Elements("isParked").Value) Then
                strChangeText = CHANGE_PARKED_TEXT
            End If

            ' The reverse transition, first "true" and second "false", gives the unparked text;
            ' this and the previous condition cannot both hold.
            If CBool(xFirstEntity.Elements("isParked").Value) And Not CBool(xSecondEntity.Elements("isParked").Value) Then
                strChangeText = CHANGE_UNPARKED_TEXT
            End If

            ' Unlike the added and deleted fragments, each version takes its title from its own
            ' label, so a title edit shows in the output.
            xCheck = <Entity id=<%= xFirstEntity.Elements("ID").Value %>>
                             <Change><%= strChangeText %></Change>
                             <Version pos="1">
                                 <Title><%= xFirstEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                 <Content></Content>
                             </Version>
                             <Version pos="2">
                                 <Title><%= xSecondEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                 <Content></Content>
                             </Version>
                         </Entity>
            ' Each version receives the bodies of its own side: Content(0) from the first entity,
            ' Content(1) from the second.
            xCheck.Elements("Version").Elements("Content")(0).Add(xFirstEntity.Elements("EBdyU"))
            xCheck.Elements("Version").Elements("Content")(0).Add(xFirstEntity.Elements("EBdy"))
            xCheck.Elements("Version").Elements("Content")(1).Add(xSecondEntity.Elements("EBdyU"))
            xCheck.Elements("Version").Elements("Content")(1).Add(xSecondEntity.Elements("EBdy"))
        Else
            ' FirstOrDefault gives Nothing when a side has no body; these values go straight to
            ' the diff helper and into the output.
            Dim xFirstEBdyUCheck = xFirstEntity.Elements("EBdyU").FirstOrDefault
            Dim xSecondEBdyUCheck = xSecondEntity.Elements("EBdyU").FirstOrDefault

            ' GetXmlDiffOnEntities decides whether the bodies really differ, which can be looser
            ' than DeepEquals.
            Dim boolDifferent As Boolean = RevisionComparer.GetXmlDiffOnEntities(xFirstEBdyUCheck, xSecondEBdyUCheck)
            Dim xFirstEBdyCheck As XElement = xFirstEntity.Elements("EBdy").FirstOrDefault
            Dim xSecondEBdyCheck As XElement = xSecondEntity.Elements("EBdy").FirstOrDefault

            ' Or evaluates both diff calls; a difference in either body marks the whole entity
            ' changed, and both bodies of both sides are shown, not only the differing one.
            If boolDifferent = True Or RevisionComparer.GetXmlDiffOnEntities(xFirstEBdyCheck, xSecondEBdyCheck) = True Then
                'Different EBdyUs
                xCheck = <Entity id=<%= xFirstEntity.Elements("ID").Value %>>
                                 <Change><%= CHANGE_CHANGED_TEXT %></Change>
                                 <Version pos="1">
                                     <Title><%= xFirstEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                     <Content></Content>
                                 </Version>
                                 <Version pos="2">
                                     <Title><%= xSecondEntity.Elements("PInf").Elements("FullClauseTitle").Value %></Title>
                                     <Content></Content>
                                 </Version>
                             </Entity>
                ' This order of Add calls keeps EBdyU ahead of EBdy inside each Content.
                xCheck.Elements("Version").Elements("Content")(0).Add(xFirstEBdyUCheck)
                xCheck.Elements("Version").Elements("Content")(1).Add(xSecondEBdyUCheck)
                xCheck.Elements("Version").Elements("Content")(0).Add(xFirstEBdyCheck)
                xCheck.Elements("Version").Elements("Content")(1).Add(xSecondEBdyCheck)
            End If
        End If

        Return xCheck

    End Function

#End Region

    ''' <summary>
    ''' Drops properties from both entities when the first label marks them excluded. Pairs are
    ''' matched by id, starting from properties in the second entity whose first GncID is U_AExlud.
    ''' </summary>
    Private Shared Sub RemoveExcludedKeywords(ByVal xFirstEntity As XElement, ByVal xSecondEntity As XElement)


        For Each xProp As XElement In xSecondEntity.Descendants("Pr").Where(Function(x) x IsNot Nothing AndAlso x.Elements("GncID").Value = "U_AExlud")
            Dim strPropID As String = xProp.Elements("id").Value
            ' Matches on the id child; when several first-entity Pr elements share the id, only
            ' the first is used.
            Dim xFirstProp As XElement = xFirstEntity.Descendants("Pr").Where(Function(y) Not y Is Nothing AndAlso y.Elements("id").Value = strPropID).FirstOrDefault()
            Dim bool1 As Boolean = False
            Dim bool2 As Boolean = False

            'since ids will be same then check which one is true
            If xFirstProp IsNot Nothing Then
                ' Nothing is removed when the first property's isExcluded is missing or is not
                ' Boolean text, because TryParse fails and skips the block. Example: both have id
                ' "p1" and the first has isExcluded "true", so both Pr elements are tagged; with
                ' "false" both stay.
                If Boolean.TryParse(xFirstProp.Elements("isExcluded").Value, bool1) Then
                    If xProp IsNot Nothing AndAlso xProp.Elements("GncID").First = "U_Tpe" Then
                        Boolean.TryParse(xProp.Elements("PrV").FirstOrDefault = "A", bool2)
                    End If
                    ' Tagging both sides keeps the pair symmetric, so an excluded property leaves
                    ' no one-sided difference.
                    If bool1 Or bool2 Then
                        ' Tags are set instead of removing at once because detaching nodes while
                        ' Descendants is still being enumerated would disturb the loop; tagged
                        ' elements are detached after it.
                        xFirstProp.@REMOVETHIS = "true"
                        xProp.@REMOVETHIS = "true"
                    End If
                End If
            End If
        Next

        'Remove Excluded Elements Set as True
        xFirstEntity.DescendantsAndSelf.Where(Function(x) x IsNot Nothing AndAlso ((x.Attribute("REMOVETHIS") IsNot Nothing) AndAlso x.Attribute("REMOVETHIS").Value = "true")).Remove()
        ' The second entity is cleared the same way; only Pr elements are tagged here, though
        ' DescendantsAndSelf also scans the entity itself.
        xSecondEntity.DescendantsAndSelf.Where(Function(x) x IsNot Nothing AndAlso ((x.Attribute("REMOVETHIS") IsNot Nothing) AndAlso x.Attribute("REMOVETHIS").Value = "true")).Remove()
    End Sub

    ''' <summary>
    ''' Strips empty PrV values from both entities, so a blank value on one side does not count as a
    ''' body difference in the later DeepEquals test.
    ''' </summary>
    Private Shared Sub FixBlankProperties(ByVal xFirstEntity As XElement, ByVal xSecondEntity As XElement)

        ' Any exception ends the pass silently and the comparison continues; anything detached so
        ' far stays detached, and tags set before the exception stay on their elements.
        Try
            For Each xPr As XElement In xFirstEntity.Descendants("Pr")
                ' Only the first PrV of each Pr is checked, and this pass never removes the Pr
                ' itself.
                Dim xFirstPrV As XElement = xPr.Elements("PrV").FirstOrDefault
                If xFirstPrV IsNot Nothing Then
                    ' Elements counts child elements only, so a PrV holding bare text is tagged
                    ' too. Example: both <PrV>abc</PrV> and <PrV/> are removed. The second case
                    ' tags a PrV whose only child is an empty Txt, such as <PrV><Txt/></PrV>.
                    If xFirstPrV.Elements.Count = 0 Then
                        xFirstPrV.@REMOVETHIS = "true"
                    ElseIf xFirstPrV.Elements.Count = 1 AndAlso xFirstPrV.Elements("Txt").FirstOrDefault IsNot Nothing AndAlso xFirstPrV.Elements("Txt").FirstOrDefault.IsEmpty Then
                        xFirstPrV.@REMOVETHIS = "true"
                    End If
                End If
            Next
            ' The second entity gets the same rules, so both sides lose blank values identically.
            For Each xPr As XElement In xSecondEntity.Descendants("Pr")
                Dim xSecondPrV As XElement = xPr.Elements("PrV").FirstOrDefault
                If xSecondPrV IsNot Nothing Then
                    If xSecondPrV.Elements.Count = 0 Then
                        xSecondPrV.@REMOVETHIS = "true"
                    ElseIf xSecondPrV.Elements.Count = 1 AndAlso xSecondPrV.Elements("Txt").FirstOrDefault IsNot Nothing AndAlso xSecondPrV.Elements("Txt").FirstOrDefault.IsEmpty Then
                        xSecondPrV.@REMOVETHIS = "true"
                    End If
                End If
            Next
            'get all descendants then remove them
            xFirstEntity.DescendantsAndSelf.Where(Function(x) x IsNot Nothing AndAlso ((x.Attribute("REMOVETHIS") IsNot Nothing) AndAlso x.Attribute("REMOVETHIS").Value = "true")).Remove()
            ' Tags from both loops are detached only after both loops finish, so neither
            ' enumeration runs over a tree that is changing.
            xSecondEntity.DescendantsAndSelf.Where(Function(x) x IsNot Nothing AndAlso ((x.Attribute("REMOVETHIS") IsNot Nothing) AndAlso x.Attribute("REMOVETHIS").Value = "true")).Remove()

        Catch ex As Exception

        End Try

    End Sub

#End Region
#End Region
End Class
