' Converts the keyword elements of an imported clause's XML into KeywordInfo records, and keeps a
' small holder class for per-operation import options. GenerateKeywordInfoFromXelement reads one
' keyword element and rewrites the rich-text markup inside its value in place. It resolves linked
' entities against the office master passed in, then recurses into nested keyword elements,
' returning the children's records ahead of its own. CorrectGuidanceIdAndKeywordType then adjusts
' each record's guidance code and type. Entity matches also add to a class-level count and ID
' list, which nothing here resets, so they accumulate across calls.
Imports DorvaBex
Imports ElteNex.QUAVOVEXOnlineService
Imports DevComponents.DotNetBar.Controls
Imports ElteNex
Imports QUAVOVEXSpecificationUtil

Partial Public Class clsClauseImporter

    ''' <summary>
    ''' Groups a parent keyword, a link title override, clause navigator info and a set of flags.
    ''' Every constructor with arguments chains into the three-argument one, so any flag a
    ''' constructor does not take stays False and the nullable IDs stay Nothing.
    ''' </summary>
    Private Class UserStateWrapper

        Public Property ParentKeyword As Keyword
        Public Property LinkTitleOverride As String
        Public Property ClauseInfo As QUAVOVEXNavigatorNodeTag
        Public Property IfExistsDontCreate As Boolean
        Public Property UniversalKeywordsOverriden As Boolean
        Public Property IsUserClause As Boolean
        Public Property IsNewPrelimClause As Boolean
        Public Property IsOfficeMaster As Boolean
        Public Property OMSuppressGUIDCorrection As Boolean
        Public Property ReturnedEnityID As Guid?
        Public Property ParentSystemID As Guid?

        ''' <summary>
        ''' Leaves every property at its default, so LinkTitleOverride is Nothing here rather than
        ''' the String.Empty the other constructors supply.
        ''' </summary>
        Sub New()

        End Sub

        ''' <summary>
        ''' The single-argument constructors fill only the keyword or only the clause info, and set
        ''' String.Empty as the override.
        ''' </summary>
        Sub New(ByVal objParentKeyword As Keyword)
            Me.New(objParentKeyword, String.Empty, Nothing)
        End Sub

        Sub New(ByVal objClauseInfo As QUAVOVEXNavigatorNodeTag)
            Me.New(Nothing, String.Empty, objClauseInfo)
        End Sub

        Sub New(ByVal objParentKeyword As Keyword, ByVal strLinkTitleOverried As String, ByVal objClauseInfo As QUAVOVEXNavigatorNodeTag)
            Me.ParentKeyword = objParentKeyword
            Me.LinkTitleOverride = strLinkTitleOverried
            Me.ClauseInfo = objClauseInfo
        End Sub

        ''' <summary>
        ''' Adds the override-keywords and user-clause flags after the base fields; the next
        ''' overload builds on this one and adds only the preliminary-clause flag.
        ''' </summary>
        Sub New(ByVal objParentKeyword As Keyword, ByVal strLinkTitleOverried As String, ByVal objClauseInfo As QUAVOVEXNavigatorNodeTag, ByVal bOverriderKeywords As Boolean, ByVal bIsUserClause As Boolean)
            Me.New(objParentKeyword, strLinkTitleOverried, objClauseInfo)
            Me.UniversalKeywordsOverriden = bOverriderKeywords
            Me.IsUserClause = bIsUserClause
        End Sub

        Sub New(ByVal objParentKeyword As Keyword, ByVal strLinkTitleOverried As String, ByVal objClauseInfo As QUAVOVEXNavigatorNodeTag, ByVal bOverriderKeywords As Boolean, ByVal bIsUserClause As Boolean, ByVal bIsNewPrelimClause As Boolean)
            Me.New(objParentKeyword, strLinkTitleOverried, objClauseInfo, bOverriderKeywords, bIsUserClause)
            Me.IsNewPrelimClause = bIsNewPrelimClause
        End Sub

    End Class

    ''' <summary>
    ''' Ordered depth-first, with each keyword after all of its nested keywords: keyword A holding B
    ''' (which holds C), followed by D, yields C, B, D, A. The input element is modified in place.
    ''' Any exception, including one raised in a nested call, is logged as Critical and the result
    ''' is Nothing.
    ''' </summary>
    Function GenerateKeywordInfoFromXelement(ByVal objXElem As XElement, strNotation As String, ByVal objOMI As OfficeMasterInfoCompressed, Optional strParentKeywordID As String = Nothing) As List(Of KeywordInfo)
        Try

            Dim lstReturnLSTKeywordInfo As New List(Of KeywordInfo)

            'Childkeyword
            Dim elm As XElement = objXElem
            Dim objKeywordInfo = New KeywordInfo
            With objKeywordInfo
                Dim outInt As Integer

                'original keyword type will be used as a definitive type to pass in to handle keyword update when importing updates to the same clause that was imported from UPDB originally.
                If Integer.TryParse(elm.AttributeValue(XName.Get("tpe")), outInt) Then
                    .KeywordType = outInt
                End If

                Dim outBoolean As Boolean
                If Boolean.TryParse(elm.AttributeValue(XName.Get("iscomp")), outBoolean) Then
                    .IsComponent = outBoolean
                End If

                ' An "id" child holding a valid GUID is required, even when sourceKeywordID would
                ' replace it below: if it is missing or malformed, Guid.Parse throws and the call
                ' returns Nothing.
                .KeywordID = Guid.Parse(elm.Elements(XName.Get("id")).Value)

                Dim omGuid As Guid
                If objXElem.Elements(XName.Get("OfficeMasterID")).FirstOrDefault IsNot Nothing AndAlso
                        Guid.TryParse(elm.Elements(XName.Get("OfficeMasterID")).Value, omGuid) Then
                    .OfficeMasterID = omGuid
                End If

                'If Source Keyword ID is present then create the keyword with source keyword id
                Dim srcKeywordID As Guid
                ' A parseable sourceKeywordID takes precedence over the ID read from "id" above.
                If objXElem.Elements(XName.Get("sourceKeywordID")).FirstOrDefault IsNot Nothing AndAlso
                    Guid.TryParse(elm.Elements(XName.Get("sourceKeywordID")).Value, srcKeywordID) Then
                    .KeywordID = srcKeywordID
                End If

                ' FirstOrDefault.Value throws when quavovexKeywordID is absent, which fails the
                ' whole call.
                .QUAVOVEXKeywordID = elm.Elements(XName.Get("quavovexKeywordID")).FirstOrDefault.Value
                ' String properties read through .Value stay Nothing when their element is absent,
                ' because the VB XML axis Value of an empty sequence is Nothing.
                .KeywordName = elm.Elements(XName.Get("PrN")).Value
                .CurrentServerTime = objOMI.CurrentServerTime
                Dim intStatus As Integer
                ' Numeric, boolean and date fields are assigned only when parsing succeeds, so a
                ' missing or malformed element leaves the KeywordInfo default in place.
                If Integer.TryParse(elm.Elements(XName.Get("status")).Value, intStatus) Then
                    .Status = intStatus
                End If


                ' KeywordValue is set, and the rich text rewritten, only when the value has a Txt
                ' element.
                If elm.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).FirstOrDefault IsNot Nothing Then

                    'Tag conversion issue in the XML for rich text tags.
                    Dim rlTag As IEnumerable(Of XElement) = From n In elm.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).Descendants(XName.Get("RlEnt"))
                                                            Select n

                    ' Each RlEnt inside this keyword's Txt gets its id attribute from omID, or
                    ' from eID when omID is absent. These edits change the caller's XML tree.
                    For Each x In rlTag.ToList
                        If x.AttributeValue(XName.Get("omID")) IsNot Nothing Then
                            x.SetAttributeValue(XName.Get("id"), x.AttributeValue(XName.Get("omID")))
                        ElseIf x.AttributeValue(XName.Get("eID")) IsNot Nothing Then
                            x.SetAttributeValue(XName.Get("id"), x.AttributeValue(XName.Get("eID")))
                        End If

                    Next

                    ' Man elements anywhere under PrV, including inside nested keyword elements
                    ' not yet recursed into, are replaced by their first Txt descendant. ToList
                    ' snapshots them first, because replacing nodes while lazily enumerating
                    ' descendants would disturb the enumeration.
                    If elm.Elements(XName.Get("PrV")).Descendants(XName.Get("Man")).Any Then
                        For Each manNode In elm.Elements(XName.Get("PrV")).Descendants(XName.Get("Man")).ToList
                            manNode.ReplaceWith(manNode.Descendants(name:=XName.Get("Txt")).FirstOrDefault)
                        Next
                    End If

                    ' Stores the Txt element serialised with its own tag and inner markup, not
                    ' only its text.
                    .KeywordValue = elm.Elements(XName.Get("PrV")).Elements(XName.Get("Txt")).FirstOrDefault.ToString
                End If

                For Each newElm As XElement In elm.Elements(XName.Get("PrV")).Elements(XName.Get("Pr"))
                    ' Each child receives this keyword's QUAVOVEX ID as its parent ID. If a child
                    ' returns Nothing, AddRange throws and this keyword fails too.
                    lstReturnLSTKeywordInfo.AddRange(GenerateKeywordInfoFromXelement(newElm, strNotation, objOMI, .QUAVOVEXKeywordID))
                Next

                '2 options possible. One could be child issues, one could be child entities.

                Dim lstEnts As New List(Of QUAVOVEXOnlineService.EntityInfo)
                ' Each RlEnt under SEnts needs an OfficeMasterID child: without one,
                ' FirstOrDefault yields Nothing, .Value throws and this keyword is lost.
                For Each rlEntElement As XElement In elm.Elements(XName.Get("PrV")).Elements(XName.Get("SEnts")).Elements(XName.Get("RlEnt"))
                    Dim outGuid As Guid
                    ' A parseable OfficeMasterID is looked up among the child office masters,
                    ' falling back to SourceID among the child QUAVOVEX entities when nothing
                    ' matches. An unparseable one goes straight to the SourceID lookup, which also
                    ' records a link on the entity.
                    If Guid.TryParse(rlEntElement.Elements(XName.Get("OfficeMasterID")).FirstOrDefault.Value, outGuid) Then

                        Dim boolFound As Boolean = False

                        ' The loop does not stop at a match, so every child office master with
                        ' this ID adds its own entry.
                        For Each objChildOfficeMaster As OfficeMasterInfoCompressed In objOMI.ChildOfficeMasters
                            If objChildOfficeMaster._OfficeMaster_ID.Equals(outGuid) Then
                                'this activity has an office master ID, that matches a parent office master ID of this clause

                                lstEnts.Add(MapOfficeMasterInfoCompressedToEntityInfo(objChildOfficeMaster))

                                boolFound = True
                            End If

                        Next
                        ' SourceID must exist as well, or this fallback throws.
                        If Not boolFound AndAlso Guid.TryParse(rlEntElement.Elements(XName.Get("SourceID")).FirstOrDefault.Value, outGuid) Then
                            For Each objChildEntity As EntityInfo In objOMI.ChildQUAVOVEX
                                If objChildEntity.EntityID.Equals(outGuid) Then
                                    ' The count and ID list only grow for QUAVOVEX entities, not
                                    ' office master matches. m_LstID must already be non-null
                                    ' here.
                                    m_intOMTotalCount += 1
                                    m_LstID.Add(outGuid)

                                    lstEnts.Add(objChildEntity)
                                End If

                            Next

                        End If


                    ElseIf Guid.TryParse(rlEntElement.Elements(XName.Get("SourceID")).FirstOrDefault.Value, outGuid) Then
                        'Find the Entity Name and ID in the office master?
                        For Each objChildEntity As EntityInfo In objOMI.ChildQUAVOVEX
                            If objChildEntity.EntityID.Equals(outGuid) Then
                                'found the child node, now set the XElement on the parent

                                Dim newElm As New XElement(XName.Get("LinkOMEntID"))
                                ' For example, a childEntityID of "abc" appends
                                ' "<LinkOMEntID>abc</LinkOMEntID>" to the matched entity's
                                ' BodyXml, once for every RlEnt that matches it. A missing
                                ' childEntityID throws.
                                newElm.Add(rlEntElement.Elements(XName.Get("childEntityID")).FirstOrDefault.Value)

                                objChildEntity.BodyXml &= newElm.ToString()

                                m_intOMTotalCount += 1
                                m_LstID.Add(outGuid)

                                lstEnts.Add(objChildEntity)
                            End If
                        Next
                    End If

                Next
                ' With no matched entity, IsAppearsWith and AppearsWithEntities keep their
                ' defaults.
                If lstEnts.Any Then
                    .IsAppearsWith = True
                    .AppearsWithEntities = lstEnts.ToArray
                End If


                ' outInteger is shared by sortOrder, selectionMode and constraint. TryParse zeroes
                ' it on failure, but every assignment is guarded, so one field's bad value never
                ' reaches another.
                Dim outInteger As Integer
                If Integer.TryParse(elm.Elements(XName.Get("sortOrder")).Value, outInteger) Then
                    .SortOrder = outInteger
                End If

                If Integer.TryParse(elm.Elements(XName.Get("selectionMode")).Value, outInteger) Then
                    .SelectionMode = outInteger
                End If

                If Boolean.TryParse(elm.Elements(XName.Get("isEditableByDefault")).Value, outBoolean) Then
                    .IsEditableByDefault = outBoolean
                End If
                .GuidanceID = elm.Elements(XName.Get("GncID")).Value

                If Integer.TryParse(elm.Elements(XName.Get("constraint")).Value, outInteger) Then
                    .Constraint = outInteger
                End If

                ' strNotation is passed unchanged into each recursive call, so every keyword in
                ' the tree gets the same notation.
                .ParentEntityNotation = strNotation

                .LastModifiedQUAVOVEXAuthorID = elm.Elements(XName.Get("lastModifiedQUAVOVEXAuthorID")).Value
                .LastModifiedQUAVOVEXEditorID = elm.Elements(XName.Get("lastModifiedQUAVOVEXEditorID")).Value
                ''Officemaster created date
                Dim dtDate As Date
                ' Date.TryParse follows the current culture's date format.
                If Date.TryParse(elm.Elements(XName.Get("CreatedDate")).Value, dtDate) Then
                    .OfficeMasterCreatedDate = dtDate
                End If

                If Date.TryParse(elm.Elements(XName.Get("lastModifiedDate")).Value, dtDate) Then
                    .LastModifiedDate = dtDate
                End If
                .LastModifiedUserID = elm.Elements(XName.Get("lastModifiedUserID")).Value

                ''IsComponent
                Dim outBools As Boolean
                ' An IsComponent element that parses overrides the iscomp attribute read earlier.
                If Boolean.TryParse(elm.Elements(XName.Get("IsComponent")).Value, outBools) Then
                    .IsComponent = outBools
                End If
                .AuthEnvID = elm.Elements(XName.Get("authEnvId")).Value

                ' Only top-level calls leave ParentQUAVOVEXKeywordID unset.
                If strParentKeywordID IsNot Nothing Then
                    .ParentQUAVOVEXKeywordID = strParentKeywordID
                End If

                'Entity Last Validated Date
                Dim dtLVDate As Date
                If Date.TryParse(elm.Elements(XName.Get("LastQUAVOVEXValidatedDate")).Value, dtLVDate) Then
                    .OfficeMasterLastQUAVOVEXValidatedDate = dtLVDate
                End If
            End With

            ' This runs after every field is read, so the type it sets for user guidance codes
            ' replaces any value taken from the tpe attribute.
            Call CorrectGuidanceIdAndKeywordType(objKeywordInfo)

            lstReturnLSTKeywordInfo.Add(objKeywordInfo)

            Return lstReturnLSTKeywordInfo
        Catch ex As Exception
            ' A failure deep in the tree is logged at its own level and then again at each
            ' enclosing level, as every AddRange of the returned Nothing throws in turn.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Critical, ex.Message)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Maps user-specific guidance codes to their master codes. A keyword without a guidance ID
    ''' keeps it unset.
    ''' </summary>
    Private Sub CorrectGuidanceIdAndKeywordType(ByVal kwi As KeywordInfo)

        ' The six U_ codes must match exactly and become Universal with the suffix dropped. The
        ' four R_ codes only need to appear as substrings, and Replace strips every "_USR", so
        ' "R_Per_USR_2" becomes "R_Per_2" with type Relational. Any other value, Nothing included,
        ' leaves both guidance ID and keyword type unchanged.
        Select Case kwi.GuidanceID
            '' Added condition for u keywords so that corresponding master keyword is imported instead of u keywords
            Case "U_Tpe_USR"
                kwi.GuidanceID = "U_Tpe"
                kwi.KeywordType = Keyword.KeywordTypes.Universal
            Case "U_Des_USR"
                kwi.GuidanceID = "U_Des"
                kwi.KeywordType = Keyword.KeywordTypes.Universal
            Case "U_Fun_USR"
                kwi.GuidanceID = "U_Fun"
                kwi.KeywordType = Keyword.KeywordTypes.Universal
            Case "U_Loc_USR"
                kwi.GuidanceID = "U_Loc"
                kwi.KeywordType = Keyword.KeywordTypes.Universal
            Case "U_EC_USR"
                kwi.GuidanceID = "U_EC"
                kwi.KeywordType = Keyword.KeywordTypes.Universal
            Case "U_Quant_USR"
                kwi.GuidanceID = "U_Quant"
                kwi.KeywordType = Keyword.KeywordTypes.Universal
            Case Else
                If kwi.GuidanceID IsNot Nothing AndAlso (kwi.GuidanceID.Contains("R_Per_USR") OrElse kwi.GuidanceID.Contains("R_Exe_USR") OrElse kwi.GuidanceID.Contains("R_Com_USR") OrElse kwi.GuidanceID.Contains("R_FM_USR")) Then
                    kwi.GuidanceID = kwi.GuidanceID.Replace("_USR", "")  'These are real issues. Title them as real issues
                    kwi.KeywordType = Keyword.KeywordTypes.Relational
                End If
        End Select
    End Sub

End Class
