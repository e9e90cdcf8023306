' Serialises a keyword and, recursively, its child keywords into an Office Master Pr XML element.
' GetOfficeMasterXML calls itself on each child keyword, gathers linked sub-entities into an SEnts
' element and rewrites the stored KeywordValue XML. It then combines these with the keyword's
' attributes and properties into one Pr element. In the resulting tree, each PrV holds the parsed
' value, then the sub-entities, then the child Pr elements, in that order.
Partial Public Class Keyword
    Inherits QUAVOVEXSpecObject
    Implements IHasUserGuidance

    ''' <summary>
    ''' The element is built fresh on every call from the keyword's current state; nothing is cached
    ''' or written back to the keyword.
    ''' </summary>
    Public Function GetOfficeMasterXML() As XElement

        Dim sEntsXElement As XElement = Nothing
        ' This is only a temporary container: its children are later copied straight into PrV, and
        ' this wrapper itself never appears in the output.
        Dim childKeywordsXElement As XElement = New XElement("Pr")

        For Each childKeyword As Keyword In Me.GetChildKeywords(False)
            'Temporaily Validated values should not be included.
            If Not childKeyword.IsTemporaryValidate Is Nothing AndAlso childKeyword.IsTemporaryValidate Then
                ' A child with IsTemporaryValidate set to True is written only when it is also
                ' excluded; a Nothing or False flag always lets the child through.
                If Not childKeyword.IsExcluded Then Continue For
            End If
            ' Each child builds its own complete Pr subtree, so the output nests as deeply as the
            ' keyword hierarchy does.
            childKeywordsXElement.Add(childKeyword.GetOfficeMasterXML())
        Next

        'Get child entities
        sEntsXElement = New XElement("SEnts") ' sub-entities

        For Each entityLink As KeywordLinkInfo In Me.GetChildEntityLinks()
            ' Because of this check, the isExcluded element written below always holds False.
            If Not entityLink.Excluded Then ' only include linked entities when the link isn't excluded
                '<RlEnt id="2197651D-CA68-4E87-BDEB-6EC8C003E2DC"> <Txt>Recycled cellulose-fiber thermal insulation (for Type If use)</Txt> </RlEnt>
                sEntsXElement.Add(
                    <RlEnt id=<%= entityLink.ChildEntity.EntityID %>>
                        <Txt><%= entityLink.ChildEntity.Title %></Txt>
                        <isExcluded><%= entityLink.Excluded %></isExcluded>
                        <childEntityID><%= entityLink.ChildEntityID %></childEntityID>
                        <linkTitle><%= entityLink.LinkTitle %></linkTitle>
                        <childEntityID><%= entityLink.ChildEntityID %></childEntityID>
                        <childEntityCAWS><%= entityLink.ChildEntity.CAWSNotation %></childEntityCAWS>
                        <childEntityNotation><%= entityLink.ChildEntity.Notation %></childEntityNotation>
                        <childEntityTitle><%= entityLink.ChildEntity.Title %></childEntityTitle>
                        <isPersisted><%= entityLink.IsPersisted %></isPersisted>
                        <parentKeywordID><%= entityLink.ParentKeywordID %></parentKeywordID>
                        <OfficeMasterID><%= entityLink.ChildEntity.OfficeMasterID %></OfficeMasterID>
                        <SourceID><%= entityLink.ChildEntity.SourceEntityID %></SourceID>
                    </RlEnt>
                )
            End If
        Next

        ' KeywordValue is stored in a format not specific to Office Master:
        '   <Pr id="ABC">
        '       <Txt>Value Text</Txt>
        '   </Pr>
        ' Man, Spa and Doc elements are replaced by their Txt element.
        Dim keywordValueXElement As XElement = Nothing

        If Not String.IsNullOrEmpty(Me.KeywordValue) Then
            ' KeywordValue must be well-formed XML with a single root, otherwise Parse throws and
            ' the whole call fails; whitespace is preserved so spacing inside the text survives.
            keywordValueXElement = XElement.Parse(Me.KeywordValue, LoadOptions.PreserveWhitespace)

            If keywordValueXElement.Descendants("Man").Any Then
                ' ToList takes a snapshot of the matches first, because replacing nodes while
                ' lazily enumerating Descendants would change the tree under the enumerator. Each
                ' Man becomes its first descendant Txt; if it has none, FirstOrDefault yields
                ' Nothing and the Man is removed with nothing in its place.
                For Each element As XElement In keywordValueXElement.Descendants("Man").ToList()
                    element.ReplaceWith(element.Descendants("Txt").FirstOrDefault)
                Next
            End If

            If keywordValueXElement.Descendants("Spa").Any Then
                ' Same replacement as for Man: each Spa becomes its first Txt, or is removed when
                ' it has none.
                For Each element As XElement In keywordValueXElement.Descendants("Spa").ToList()
                    element.ReplaceWith(element.Descendants("Txt").FirstOrDefault)
                Next
            End If

            If keywordValueXElement.Descendants("Doc").Any Then
                ' Same replacement again for Doc elements.
                For Each element As XElement In keywordValueXElement.Descendants("Doc").ToList()
                    element.ReplaceWith(element.Descendants("Txt").FirstOrDefault)
                Next
            End If
        End If

        ' Embedded Nothing adds no content, so a missing value, an empty SEnts or no child
        ' keywords leave nothing in PrV. Child Pr elements are inserted directly, without the
        ' wrapper. isdrop is False when HasSVals is Nothing, and isd is always "false". For
        ' example, a keyword with a value, no sub-entities and two children gets a PrV holding the
        ' value element followed by the two child Pr elements.
        Dim elementPr As XElement =
            <Pr id=<%= Me.QUAVOVEXKeywordID %> tpe=<%= CInt(Me.KeywordType) %> isx=<%= Me.IsExcluded %> isd="false" isdrop=<%= If(Me.HasSVals, False) %> iscomp=<%= Me.IsComponent %> isnbs=<%= Me.IsSpecialKeyword %>> <!-- Flags -->
                <Flg></Flg>
                <PrN>
                    <Txt><%= If(Not String.IsNullOrEmpty(Me.KeywordName), Me.KeywordName, "") %></Txt>
                </PrN>
                <PrV><%= If(keywordValueXElement IsNot Nothing, keywordValueXElement, Nothing) %><!-- Sub Entities --><%= If(sEntsXElement.Elements.Count > 0, sEntsXElement, Nothing) %><!-- Child keywords --><%= If(childKeywordsXElement.Elements.Count > 0, childKeywordsXElement.Elements, Nothing) %></PrV>
                <GncID><%= Me.GuidanceID %></GncID>
                <id><%= Me.KeywordID %></id>
                <quavovexKeywordID><%= Me.QUAVOVEXKeywordID %></quavovexKeywordID>
                <sourceKeywordID><%= Me.SourceKeywordID.GetValueOrDefault() %></sourceKeywordID>
                <authEnvId><%= Me.AuthEnvID %></authEnvId>
                <constraint><%= Me.Constraint %></constraint>
                <isEditableByDefault><%= Me.IsEditableByDefault %></isEditableByDefault>
                <isPersisted><%= Me.IsPersisted %></isPersisted>
                <isExcluded><%= Me.IsExcluded %></isExcluded>
                <isParked><%= Me.IsParked %></isParked>
                <isVisible><%= Me.IsVisible %></isVisible>
                <status><%= CInt(Me.KeywordStatus) %></status>
                <selectionMode><%= Me.SelectionMode %></selectionMode>
                <sortOrder><%= Me.SortOrder %></sortOrder>
                <dateValue><%= Me.DateValue %></dateValue>
                <numericValue><%= Me.NumericValue %></numericValue>
                <lastModifiedDate><%= Me.LastModifiedDate %></lastModifiedDate>
                <lastModifiedUserID><%= Me.LastModifiedUserID %></lastModifiedUserID>
                <isIdentifier><%= If(Me.IsIdentifier.HasValue, Me.IsIdentifier, Nothing) %></isIdentifier>
                <checkedOutUserId><%= Me.CheckedOutUserId %></checkedOutUserId>
                <checkedOutTime><%= If(Me.CheckedOutTime Is Nothing, "", Me.CheckedOutTime.Value.ToString("G")) %></checkedOutTime>
                <checkedOutMachine><%= Me.CheckedOutMachine %></checkedOutMachine>
                <checkedOutLockCount><%= Me.CheckedOutLockCount %></checkedOutLockCount>
                <OfficeMasterID><%= Me.OfficeMasterID %></OfficeMasterID>
                <LastQUAVOVEXValidatedDate><%= If(Me.LastQUAVOVEXValidatedDate Is Nothing, "", Me.LastQUAVOVEXValidatedDate) %></LastQUAVOVEXValidatedDate>
                <LastOMValidatedDate><%= If(Me.LastOMValidatedDate Is Nothing, "", Me.LastOMValidatedDate) %></LastOMValidatedDate>
                <CreatedDate><%= If(Me.CreatedDate Is Nothing, "", Me.CreatedDate) %></CreatedDate>
            </Pr>

        Const ELEMENT_PR_V = "PrV"
        ' Elements skips the XML comments placed inside PrV, so a PrV holding only those comments
        ' counts as empty. Removing it means a keyword with no value, sub-entities or children
        ' produces no PrV element at all.
        If elementPr.Elements(ELEMENT_PR_V).Elements.Count = 0 Then
            elementPr.Elements(ELEMENT_PR_V).Remove()
        End If

        Return elementPr
    End Function

End Class
