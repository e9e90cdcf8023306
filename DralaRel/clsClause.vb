' Builds a printable clause from one clause XElement and writes it into a MigraDoc Section. Create
' filters out parked nodes, and excluded ones unless revisions are included. It derives the
' displayed number, title, sort code and group label, the filtered clsKeyword children, the
' schedule data and a PEnts tree of parent references. GenerateMigraDoc and GenerateRTFMigraDoc
' then emit, in order, a heading, reference lines, either a schedule bullet or each keyword's own
' output, and a red revision note. Layout depends on settings read from
' ContentManager.SharedManager and RevisonManager.SharedManager. CompareTo orders clauses by the
' digits of their sort code.
Imports MigraDocCore.DocumentObjectModel
Imports ElteNex.QUAVOVEX_Globals

Friend Class clsClause
    Implements IComparable

    ''' <summary>
    ''' Set in Create only when the node has PEnts descendants and cross references or repeated
    ''' shared clauses are switched on; otherwise Nothing, and every output path tests for Nothing
    ''' before printing "See:", "Shared by:" or "Used by:" lines. Its children are SharedByItem
    ''' elements holding Notation, Txt, LinkID and possibly nested SharedByItem elements.
    ''' </summary>
    Dim m_XelemParentEnts As XElement
    'REPEAT OF CLASSES IN KEYWORD GROUP
    Dim m_lstChildren As List(Of clsKeyword)
    'KEYWORD/VALUE PAIRS IN CLAUSE
    Dim m_XelemClauseNumber As XElement
    ''' <summary>
    ''' Title text shown in the heading; in compacted printing it is also the value used to find a
    ''' matching clause in the compacted list.
    ''' </summary>
    Dim m_XelemName As XElement
    Dim m_XelemWSName As XElement
    ''' <summary>
    ''' Its value becomes a bookmark on the heading paragraph in all three output methods.
    ''' </summary>
    Dim m_XelemClauseID As XElement 'ATTRIBUTE OF NODE $Keywords HAS CLAUSE GUID
    ''' <summary>
    ''' "System outline" here changes how GenerateMigraDoc prints the clause number when output is
    ''' not to screen.
    ''' </summary>
    Dim m_strClauseGroupBelongedTo As String 'STORE WHICH CLAUSE GROUP IT WAS SELECTED FROM WHEN FILTERING
    ''' <summary>
    ''' Taken from the ID element; used as a heading bookmark and as the key for every revision
    ''' lookup.
    ''' </summary>
    Dim m_strGUID As String 'GUID FOR THE CLAUSE IN THE DB RELATES TO CLAUSE HEADER NOT KEYWORD

    ''' <summary>
    ''' The schedule fields are set together in Create when the Schedule element has
    ''' isSchedule="true"; the flag then replaces all keyword output with a single "As &lt;schedule
    ''' name&gt;" bullet.
    ''' </summary>
    Dim m_strScheduleName As String
    Dim m_strSchedID As String
    Dim m_bScheduleOverride As Boolean

    ''' <summary>
    ''' True only for a clause marked isExcluded while revisions are included. GenerateMigraDoc then
    ''' prints just the struck-through deleted block, and GenerateRTFMigraDoc prints nothing.
    ''' </summary>
    Dim m_bRevisionExcludedOverride As Boolean

    'code used to reorder the clauses inserted from WS into correct order as by default they arrive in the order they are processed and added to the collection
    Dim m_strSortCode As String
    ''' <summary>
    ''' Read on the other clause by CompareTo. It is "" for SYSTEM clauses; otherwise it is
    ''' prelimCawsNum when present, else the raw CawsNot with any trailing letter kept.
    ''' </summary>
    ReadOnly Property SortCode() As String
        Get
            SortCode = m_strSortCode
        End Get
    End Property

    ''' <summary>
    ''' Returns the same value that revision lookups and the second heading bookmark use.
    ''' </summary>
    ReadOnly Property GetSectionGUID() As String
        Get
            GetSectionGUID = m_strGUID
        End Get
    End Property

    'USED TO IF CLAUSE NUMBER HAS A LETTER SUFFIX USED AFTER, WHEN POINT TO NEW NUMBERING STREAM GROUPING LETTERS INTO PHASE
    Dim m_boolContinueLost As Boolean

    ''' <summary>
    ''' Private so that instances come only from Create. The child list must exist before Create
    ''' adds keywords to it.
    ''' </summary>
    Private Sub New()
        m_XelemClauseID = Nothing
        m_XelemName = Nothing
        m_lstChildren = New List(Of clsKeyword)
    End Sub


    ''' <summary>
    ''' Exposes the group label mapped from the numeric type element in Create; it is "" for
    ''' unmapped codes.
    ''' </summary>
    Friend ReadOnly Property ClauseGrouping() As String
        Get
            ClauseGrouping = m_strClauseGroupBelongedTo
        End Get
    End Property


    'CLASS FACTORY *************************************************************************************
    Friend Shared Function Create(ByVal xElem As XElement, Optional ByVal bIsFromWorksection As Boolean = False) As clsClause
        'create new clause
        Dim intTPE As Integer
        Dim tmpKeyword As clsKeyword

        ' Any exception in this block ends in the empty Catch below, after which the function
        ' returns Nothing. Callers therefore get Nothing both for skipped clauses and for nodes
        ' that fail to parse.
        Try
            ' A missing isParked element gives Nothing, which does not equal "true", so only an
            ' explicit "true" skips the clause.
            If xElem.<isParked>.Value = "true" Then
                Return Nothing
            End If

            Dim newClause As New clsClause

            ' An excluded clause is dropped when revisions are off. When revisions are on, it is
            ' still fully built but flagged, so the output methods can show it as deleted.
            If xElem.<isExcluded>.Value = "true" Then
                If RevisonManager.SharedManager.RevisionsIncluded = False Then
                    Return Nothing
                Else
                    'set a switch to handle clause printing later
                    newClause.m_bRevisionExcludedOverride = True
                End If
            End If

            ' The ... axis searches PInf at any depth and takes the first Tpe found. Each number
            ' assignment below is overwritten by later ones, so the final number is decided by the
            ' last matching rule: worksection, prelimCawsNum, isHeading, then
            ' isClassificationVisible.
            If xElem...<PInf>.<Tpe>.Value = "SYSTEM" Then
                newClause.m_XelemClauseNumber = New XElement("Ttl", xElem.<CawsNot>.Value & " ")
                newClause.m_XelemName = New XElement("Ttl", xElem.Elements("PInf").Elements("Ttl").First().Value & " " & xElem.<PInf>.<ClsSuf>.Value)
                newClause.m_strSortCode = ""

                ' For worksection output the number comes from ClsNum plus a trailing space,
                ' replacing CawsNot.
                If bIsFromWorksection Then
                    newClause.m_XelemClauseNumber = New XElement("Ttl",
                                                                 xElem...<PInf>.<ClsNum>.Value & " "
                                                                 )
                End If
            Else
                'Sort out clauses with suffices with digits post QUAVOVEX have suffix and gone to a digit only classification
                Dim c As String = xElem.<CawsNot>.Value
                ' Drops one trailing letter, e.g. "G20A" becomes "G20". An empty or missing
                ' CawsNot is left as it is.
                If (Not String.IsNullOrEmpty(c) AndAlso Char.IsLetter(c.Last)) Then
                    c = c.Substring(0, c.Length - 1)
                End If
                ' The title is built below from the first PInf/Ttl plus a space and ClsSuf; a node
                ' without PInf/Ttl makes First() throw, so Create returns Nothing.
                newClause.m_XelemClauseNumber = New XElement("Ttl", c)

                ' The same worksection override as in the SYSTEM branch, but here prelimCawsNum
                ' and isHeading can still replace it.
                If bIsFromWorksection Then
                    newClause.m_XelemClauseNumber = New XElement("Ttl",
                                                                 xElem...<PInf>.<ClsNum>.Value & " "
                                                                 )
                End If

                newClause.m_XelemName = New XElement("Ttl", xElem.Elements("PInf").Elements("Ttl").First().Value & " " & xElem.<PInf>.<ClsSuf>.Value)

                c = ""
                ' c is reused for the preliminary number. A missing element yields Nothing, which
                ' VB compares equal to "", so the checks below treat it as absent.
                c = xElem.<prelimCawsNum>.Value

                If c <> "" Then
                    ' The suffix moves from the title to the number. For example prelimCawsNum
                    ' "A10" and ClsSuf "b" give number "A10 b", and the title drops the suffix.
                    newClause.m_XelemClauseNumber = New XElement("Ttl", c & " " & xElem.<PInf>.<ClsSuf>.Value)
                    newClause.m_XelemName = New XElement("Ttl", xElem.Elements("PInf").Elements("Ttl").First().Value)
                End If

                ' isHeading must convert to Boolean; a value CBool cannot convert throws and leads
                ' to Nothing from Create. Headings print with a blank number.
                If CBool(xElem.<isHeading>.Value) Then
                    newClause.m_XelemClauseNumber = New XElement("Ttl")
                End If

#Region "DETERMINE SORT CODE"
                'THERE CAN BE TIMES WHEN CAWSNOT IS MISSING SO SORT CODE DOESNT WORK SO WE NEED TO FIX IT
                Try
                    ' Uses the untrimmed CawsNot here, because c no longer holds the trimmed
                    ' value. For example "G20A" gives sort code "G20A", and CompareTo strips the
                    ' letters itself.
                    If (c <> "") Then
                        newClause.m_strSortCode = c
                    Else
                        newClause.m_strSortCode = xElem.<CawsNot>.Value
                    End If
                Catch ex As Exception
                    ' A failure in sort code assignment is logged and the clause is still built,
                    ' with its sort code left unset.
                    QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.FailedItem, ex.Message)
                    c = ""
                End Try
#End Region

            End If


            ' Requires at least one Not child; First throws otherwise and the whole clause is
            ' dropped.
            newClause.m_XelemClauseID = xElem.Elements("Not").First
            newClause.m_strGUID = xElem.<ID>.Value
            ' The type must be an integer string or CInt throws. Codes 0 to 6 and 8 map to group
            ' labels; 7 and any other value give "".
            intTPE = CInt(xElem.<type>.Value)
            Select Case intTPE
                Case 0
                    newClause.m_strClauseGroupBelongedTo = "System outline"
                Case 5
                    newClause.m_strClauseGroupBelongedTo = "System completion"
                Case 4
                    newClause.m_strClauseGroupBelongedTo = "Execution"
                Case 3
                    newClause.m_strClauseGroupBelongedTo = "Custom made products"
                Case 1
                    newClause.m_strClauseGroupBelongedTo = "System performance"
                Case 2
                    newClause.m_strClauseGroupBelongedTo = "Products"
                Case 8
                    newClause.m_strClauseGroupBelongedTo = "Preliminary"
                Case 6
                    newClause.m_strClauseGroupBelongedTo = "System facility management"
                Case Else
                    newClause.m_strClauseGroupBelongedTo = ""
            End Select

            ' Pr elements at any depth become keyword children in document order, but only if they
            ' pass all four filters nested below.
            For Each xPr As XElement In xElem.Descendants("Pr").Select(Function(el) el)

                ' Skips a Pr whose id contains "U_Tpe" when its PrV/Txt holds no nodes. Every Pr
                ' without an id, and any other id, passes.
                If xPr.Attribute("id") Is Nothing OrElse Not xPr.Attribute("id").Value.Contains("U_Tpe") OrElse xPr.Elements("PrV").Elements("Txt").DescendantNodes.Count <> 0 Then
                    ' Skips Pr elements that sit directly inside a PrV.
                    If xPr.Parent.Name.LocalName <> "PrV" Then ' Only replace when the node isn't a Description field
                        ' Description keywords (id containing "U_Des") are kept only when
                        ' ShowDescriptionKeywordInSpecification is set.
                        If xPr.Attribute("id") Is Nothing OrElse Not xPr.Attribute("id").Value.Contains("U_Des") OrElse ContentManager.SharedManager.ShowDescriptionKeywordInSpecification Then
                            ' A keyword whose tpe attribute is 3 is dropped unless
                            ' PrintRelationalKeywords is on.
                            If ContentManager.SharedManager.PrintRelationalKeywords OrElse xPr.Attribute("tpe") Is Nothing OrElse xPr.Attribute("tpe").Value <> 3 Then ' Only replace when remove relational keywords is off
                                ' clsKeyword.Create may return Nothing, and such keywords are
                                ' simply not added.
                                tmpKeyword = clsKeyword.Create(xPr, 1)

                                If tmpKeyword IsNot Nothing Then
                                    newClause.m_lstChildren.Add(tmpKeyword)
                                    tmpKeyword = Nothing
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' Applied after every other number rule, so a hidden classification always prints with
            ' a blank number.
            If xElem.<isClassificationVisible>.Value = "false" Then
                newClause.m_XelemClauseNumber = New XElement("Ttl")
            End If

            ' Only the first Schedule child's isSchedule attribute is checked; its text becomes
            ' the name and its schedID attribute the ID.
            If xElem.<Schedule>.@isSchedule = "true" Then
                newClause.m_bScheduleOverride = True
                newClause.m_strScheduleName = xElem.<Schedule>.Value.ToString()
                newClause.m_strSchedID = xElem.<Schedule>.@schedID.ToString()
            Else
                newClause.m_bScheduleOverride = False
            End If

            'Add parent entity info if this clause/section is shared amongst other system parents
            If xElem.Descendants("PEnts").Any Then
                ' Grouping is done only when one of the two reference settings will actually
                ' display it.
                If ContentManager.SharedManager.ArePrintCrossReferencesShowInThisPublish Or ContentManager.SharedManager.RepeatSharedClauses Then 'Only do this if they want it to display
                    newClause.m_XelemParentEnts = New XElement("PEnts")
                    Dim dictPentKeyToSectionReference As New Dictionary(Of String, XElement)

                    ' Each RlEnt is grouped by parent notation plus parent title. For example CAWS
                    ' "B10" and title "Walls" give key "B10Walls".
                    For Each pEnt As XElement In xElem.Descendants("PEnts").Descendants("RlEnt")
                        Dim pentKey As String

                        pentKey = pEnt.<parentEntityCAWS>.Value + pEnt.<parentEntityTitle>.Value

                        ' When Txt differs from the parent title, the entry is stored as a nested
                        ' SharedByItem under a group. The group holds Notation and the parent
                        ' title, and each child holds Txt with the title removed plus its LinkID.
                        ' For example Txt "Walls - Type 1" gives child text " - Type 1".
                        If pEnt.<parentEntityTitle>.Value <> pEnt.<Txt>.Value Then
                            Dim added As XElement

                            If dictPentKeyToSectionReference.ContainsKey(pentKey) Then
                                added = dictPentKeyToSectionReference.Item(pentKey)
                                added.Add(New XElement("SharedByItem", New XElement("Txt", Replace(pEnt.<Txt>.Value.ToString, pEnt.<parentEntityTitle>.Value.ToString, "")), New XElement("LinkID", pEnt.<parentEntityID>.Value)))
                                dictPentKeyToSectionReference(pentKey) = added
                            Else
                                ' The first entry for a key creates the group together with its
                                ' first nested child; later entries for that key only add
                                ' children.
                                dictPentKeyToSectionReference.Add(pentKey, New XElement("SharedByItem", New XElement("Notation", pEnt.<parentEntityCAWS>.Value), New XElement("Txt", pEnt.<parentEntityTitle>.Value),
                                                New XElement("SharedByItem", New XElement("Txt", Replace(pEnt.<Txt>.Value.ToString, pEnt.<parentEntityTitle>.Value.ToString, "")), New XElement("LinkID", pEnt.<parentEntityID>.Value))))
                            End If
                        Else
                            ' When Txt equals the parent title, the entry is a flat SharedByItem
                            ' with its own LinkID. It replaces whatever is stored under that key,
                            ' including a group built earlier.
                            Dim added As XElement = New XElement("SharedByItem", New XElement("Notation", pEnt.<parentEntityCAWS>.Value), New XElement("Txt", pEnt.<Txt>.Value), New XElement("LinkID", pEnt.<parentEntityID>.Value))

                            If dictPentKeyToSectionReference.ContainsKey(pentKey) Then
                                dictPentKeyToSectionReference.Item(pentKey) = added
                            Else
                                dictPentKeyToSectionReference.Add(pentKey, added)
                            End If
                        End If
                    Next

                    ' A group with no LinkID of its own and exactly one nested child is flattened.
                    ' The child's LinkID is copied up, its text is appended after a space, and the
                    ' child is removed. In the example, "Walls" with child " - Type 1" and LinkID
                    ' 42 becomes Txt "Walls  - Type 1" with LinkID 42.
                    For Each iSectionRef As XElement In dictPentKeyToSectionReference.Values
                        If iSectionRef.<LinkID>.Value = Nothing AndAlso iSectionRef.Descendants("SharedByItem").Count = 1 Then
                            ' LINQ to XML clones an element that already has a parent, so the copy
                            ' survives the Remove two lines below.
                            iSectionRef.Add(iSectionRef.Descendants("SharedByItem").First.Elements("LinkID").First)
                            iSectionRef.<Txt>.Value &= " " & iSectionRef.Descendants("SharedByItem").First.<Txt>.Value
                            iSectionRef.Descendants("SharedByItem").First.Remove()
                        End If
                        ' Each finished group or flat item becomes one direct SharedByItem child
                        ' of PEnts, which the output loops list as one entry.
                        newClause.m_XelemParentEnts.Add(iSectionRef)
                    Next
                End If
            End If

            Return newClause
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any keyword reports content, and False for a clause with no
    ''' keywords.
    ''' </summary>
    Friend Function HasContentToOutput() As Boolean
        For Each kwd As clsKeyword In m_lstChildren
            If kwd.HasContentToOutput = True Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Resets the list flag so that the first keyword printed afterwards starts a fresh list rather
    ''' than continuing the previous clause's.
    ''' </summary>
    Private Sub DefineList()
        m_boolContinueLost = False
    End Sub


    ''' <summary>
    ''' Writes only when revisions are included, details are shown inline and this GUID's revision
    ''' action is Deleted; in every other case it adds nothing to the section. The number and title
    ''' are wrapped in Strk elements, and a red note follows.
    ''' </summary>
    Friend Sub MigraExcludedClauseRevisionOverride(ByRef sect As Section, ByVal bShowBlankInserts As Boolean, ByVal strBlankInsertsText As String, Optional ByVal bFromWS As Boolean = False, Optional ByVal bSystemOutlineSpecial As Boolean = False)
        ' The heading is skipped for the system outline special case, but the "Deleted" note is
        ' still written.
        If RevisonManager.SharedManager.RevisionsIncluded AndAlso RevisonManager.SharedManager.ShowClauseDetailsInline AndAlso RevisonManager.SharedManager.GetRevisionActionByEntityID(m_strGUID) = RevisonManager.RevisionActions.Deleted Then
            'Output that the clause was deleted

            If Not bSystemOutlineSpecial Then
                Dim p As Paragraph = sect.AddParagraph
                p.Format.KeepWithNext = True

                If Not bFromWS Then
                    p.Style = "ch"
                Else
                    p.Style = "WSClause"
                End If

                Dim ft As FormattedText

                If bFromWS Then
                    ft = p.AddFormattedText
                    ' Worksection clauses always show the struck number; other clauses show it
                    ' only when ShowClauseNumbers is on.
                    QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(ft, <Strk><%= m_XelemClauseNumber.Value %></Strk>)
                    p.AddSpace(1)
                    ft = p.AddFormattedText
                    QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(ft, <Strk><%= m_XelemName.Value %></Strk>)
                Else
                    If ContentManager.SharedManager.ShowClauseNumbers Then
                        ft = p.AddFormattedText
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(ft, <Strk><%= m_XelemClauseNumber.Value %></Strk>)
                        p.AddSpace(1)
                    End If

                    ft = p.AddFormattedText
                    QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(ft, <Strk><%= m_XelemName.Value %></Strk>)
                End If

                ' Only the clause ID bookmark is set here, added after the text, and there is no
                ' GUID bookmark.
                p.AddBookmark(m_XelemClauseID.Value)
            End If

            ' A 7pt red italic note after a tab, such as "Deleted - <prefix> <label> - <date>".
            Dim revisionParagraph As Paragraph = sect.AddParagraph
            Dim revisionText As FormattedText = revisionParagraph.AddFormattedText

            revisionText.Color = Colors.Red
            revisionText.Italic = True
            revisionText.Font.Size = Unit.FromPoint(7)

            revisionText.AddTab()
            revisionText.AddText("Deleted")
            revisionText.AddText(" - " & RevisonManager.SharedManager.GetRevisionPrefix() & " " & RevisonManager.SharedManager.GetRevisionLabel() & " - " & RevisonManager.SharedManager.GetRevisionDate)

        End If
    End Sub

    ''' <summary>
    ''' Writes, in order, a heading, an optional "See:" line, an optional cross reference line, then
    ''' a schedule bullet or the keywords, and finally a revision note. compact and compactedList
    ''' change only the heading link and the keyword and "See:" rules.
    ''' </summary>
    Friend Sub GenerateMigraDoc(ByRef sect As Section, ByVal bShowBlankInserts As Boolean, ByVal strBlankInsertsText As String, ByVal compact As Boolean, Optional ByVal bFromWS As Boolean = False, Optional ByVal bSystemOutlineSpecial As Boolean = False, Optional ByVal compactedList As List(Of clsClause) = Nothing)

        ' Excluded clauses print nothing else, not even their keywords or cross references.
        If m_bRevisionExcludedOverride Then
            '*** THIS IS A SECTION/CLAUSE EXCLUDED BY A REVISION ***
            MigraExcludedClauseRevisionOverride(sect, bShowBlankInserts, strBlankInsertsText, bFromWS, bSystemOutlineSpecial)
            Return
        End If

        Dim p As Paragraph

        ' The system outline special case suppresses only the heading; references, keywords and
        ' revision notes still follow.
        If Not bSystemOutlineSpecial Then
            p = sect.AddParagraph
            p.Format.KeepWithNext = True 'Fix for clause number disappearing

            If Not bFromWS Then
                p.Style = "ch"
            Else
                p.Style = "WSClause"
            End If

            Dim AddName As Boolean = True
            ' Both the clause ID and the GUID are bookmarked, so either value can be used to reach
            ' this heading.
            p.AddBookmark(m_XelemClauseID.Value)
            p.AddBookmark(m_strGUID.ToString)
            Dim ft As FormattedText


            ' Worksection headings always show number and title and bypass the ShowClauseNumbers
            ' and output destination rules.
            If bFromWS Then
                ft = p.AddFormattedText
                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, m_XelemClauseNumber.Value)

                p.AddSpace(1)

                ft = p.AddFormattedText
                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, m_XelemName.Value)
            Else
                ' When clause numbers are off, control falls through to continueme and only the
                ' title is printed.
                If ContentManager.SharedManager.ShowClauseNumbers Then
                    ' Screen output prints the number followed by a space. Every other destination
                    ' follows the group and compacted list rules below.
                    If ContentManager.SharedManager.ReportOutputDestination <> ContentManager.OutputDestination.Screen Then
                        If m_strClauseGroupBelongedTo = "System outline" Then
                            'This section assigns and prints the clause title in the System Word Specification as a special one accessible from the system index (i.e. the title of the system and extra information such as project title, date, address, etc)
                            ft = p.AddFormattedText
                            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, m_XelemClauseNumber.Value)
                        Else
                            ' In compacted printing the number is printed only as part of a title
                            ' link, and only when a clause with the same title is found and this
                            ' clause has a SharedByItem. Every other case prints no number and
                            ' falls through to the plain title.
                            If compactedList IsNot Nothing Then 'Leave as empty string because this is the Systems Page for the compacted print. That is NOT being printed.
                                For Each iClause In compactedList
                                    If iClause.m_XelemName.Value = m_XelemName.Value Then
                                        ' Leaving the loop here keeps AddName True, so the title
                                        ' is printed without a number.
                                        If m_XelemParentEnts Is Nothing OrElse m_XelemParentEnts.Element("SharedByItem") Is Nothing Then
                                            Exit For
                                        End If

                                        Dim added = m_XelemParentEnts.Element("SharedByItem")
                                        Dim firstSharedItem = added.Elements("SharedByItem").FirstOrDefault
                                        ' The link target is the first nested child's LinkID when
                                        ' it is non-empty; otherwise it is the group's own LinkID,
                                        ' if the group has one.
                                        If firstSharedItem IsNot Nothing AndAlso firstSharedItem.<LinkID>.Value <> "" Then
                                            ft = p.AddFormattedText()
                                            QUAVOVEX_MigraHelper.GeneratedCompactedPrintingTitleLinks(ft, m_XelemClauseNumber.Value, m_XelemName.Value, firstSharedItem.<LinkID>.Value)
                                        ElseIf (added.<LinkID>.Value IsNot Nothing) Then
                                            ft = p.AddFormattedText()
                                            QUAVOVEX_MigraHelper.GeneratedCompactedPrintingTitleLinks(ft, m_XelemClauseNumber.Value, m_XelemName.Value, added.<LinkID>.Value)
                                        End If


                                        ' The link already carries number and title, so the plain
                                        ' title is suppressed by jumping past the loop.
                                        AddName = False
                                        GoTo continueme
                                    End If
                                Next
                            Else
                                ft = p.AddFormattedText
                                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, m_XelemClauseNumber.Value)
                            End If
                        End If
                    Else
                        ft = p.AddFormattedText
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, m_XelemClauseNumber.Value)
                        p.AddSpace(1)
                    End If
                End If

continueme:
                ' The title gets a leading space as well as the trailing AddSpace. For example,
                ' "B10" and "Walls" produce "B10" then " Walls".
                If AddName = True Then
                    'if first instance of the clause then carry out
                    Dim txt As String = " " & m_XelemName.Value

                    ft = p.AddFormattedText
                    QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, txt)
                    p.AddSpace(1)
                End If
            End If
        End If


        ' Must run before the keywords below so that the first one starts a new list.
        DefineList()

        ' The "See:" line appears only when compact printing, a PEnts tree, RepeatSharedClauses
        ' and SpecificationOrderedBySystem all hold.
        If compact Then
            If Not m_XelemParentEnts Is Nothing Then
                If ContentManager.SharedManager.RepeatSharedClauses Then

                    If ContentManager.SharedManager.SpecificationOrderedBySystem Then
                        p = sect.AddParagraph
                        Dim ft As FormattedText = p.AddFormattedText
                        ft.Style = "Keyword-Name"
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, "See: ")
                        ft = p.AddFormattedText
                        ft.Style = "Keyword-Value"
                        QUAVOVEX_MigraHelper.GeneratedCompactedPrintingSeeLinks(ft, m_XelemParentEnts)
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, ".")
                        p.AddSpace(1)
                    End If
                End If
            End If
        End If

        '*** CLAUSE CROSS REFERENCES ***
        If Not m_XelemParentEnts Is Nothing Then
            If ContentManager.SharedManager.ArePrintCrossReferencesShowInThisPublish Then
                ' Descendants counts nested SharedByItem elements as well. A non-worksection
                ' clause therefore needs at least two items in total, and a single flattened
                ' reference prints only from a worksection.
                If bFromWS OrElse m_XelemParentEnts.Descendants("SharedByItem").Count > 1 Then
                    p = sect.AddParagraph
                    Dim ft As FormattedText = p.AddFormattedText
                    ft.Style = "Keyword-Name"
                    ' "Used by:" is reachable only for a worksection clause with at most one
                    ' SharedByItem.
                    If m_XelemParentEnts.Descendants("SharedByItem").Count > 1 Then
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, "Shared by:")
                    Else
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, "Used by:")
                    End If
                    p.AddSpace(1)
                    ft = p.AddFormattedText
                    ft.Style = "Keyword-Value"
                    'The first item in the par is the parent item, therefore the first XEL is not printed, but is used to seperate from 2 parents (System section control)
                    For Each HypLink As XElement In m_XelemParentEnts.Elements("SharedByItem")
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(ft, HypLink)
                        ' Separators depend on the following siblings: three items give "A; B; and
                        ' C.", two give "A; and B." and one gives "A.".
                        If HypLink.NextNode IsNot Nothing Then
                            If HypLink.NextNode.NextNode IsNot Nothing Then
                                ft.AddText("; ")
                            Else
                                ft.AddText("; and ")
                            End If
                        Else
                            ft.AddText(".")
                        End If
                    Next
                End If
            End If
        End If


        '*** Scheduling ***
        If m_bScheduleOverride Then 'Is Scheduled
            ' A scheduled clause prints this bullet instead of its keywords, as a new bulleted
            ' list indented 13 mm with the bullet at 8 mm.
            p = sect.AddParagraph
            Dim ft As FormattedText = p.AddFormattedText
            ft.Style = "Keyword-Value"
            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, "As " + m_strScheduleName)

            Dim ListData As New ListInfo()
            ListData.ContinuePreviousList = False
            ListData.ListType = ListType.BulletList1
            ListData.NumberPosition = Unit.FromMillimeter(8)

            p.Format.LeftIndent = Unit.FromMillimeter(13)
            p.Format.ListInfo = ListData
        Else
            ' Keywords are skipped only when compact printing and system ordering are both on. A
            ' clause with no keywords still adds an empty paragraph.
            If compact = False Or ContentManager.SharedManager.SpecificationOrderedBySystem = False Then
            If m_lstChildren.Count > 0 Then
                For Each child As clsKeyword In m_lstChildren
                    ' The first keyword receives False and starts a list; the flag is then set so
                    ' each later keyword continues it.
                    child.GenerateMigraDoc(sect, m_boolContinueLost, bShowBlankInserts, strBlankInsertsText, False)
                    If m_boolContinueLost = False Then
                        m_boolContinueLost = True
                    End If
                Next
            Else
                p = sect.AddParagraph
            End If
            End If
        End If


        ' The note follows the keywords or schedule line. KeepWithNext on the last paragraph keeps
        ' that paragraph on the same page as the note.
        If (RevisonManager.SharedManager.RevisionsIncluded AndAlso RevisonManager.SharedManager.ShowClauseDetailsInline) Then
            Dim revisionActionDone As RevisonManager.RevisionActions = RevisonManager.SharedManager.GetRevisionActionByEntityID(m_strGUID)

            If revisionActionDone <> RevisonManager.RevisionActions.Unchanged AndAlso revisionActionDone <> RevisonManager.RevisionActions.Unknown Then
                If sect.LastParagraph IsNot Nothing Then sect.LastParagraph.Format.KeepWithNext = 1
                Dim revisionParagraph As Paragraph = sect.AddParagraph
                Dim revisionText As FormattedText = revisionParagraph.AddFormattedText

                revisionText.Color = Colors.Red
                revisionText.Italic = True
                revisionText.Font.Size = Unit.FromPoint(7)

                revisionText.AddTab()

                ' Actions other than Added, Changed and Deleted get no verb, and only the tab and
                ' the " - prefix label - date" text.
                Select Case revisionActionDone
                    Case RevisonManager.RevisionActions.Added
                        revisionText.AddText("Added since")
                    Case RevisonManager.RevisionActions.Changed
                        revisionText.AddText("Revised since")
                    Case RevisonManager.RevisionActions.Deleted
                        revisionText.AddText("Deleted since")
                End Select

                revisionText.AddText(" - " & RevisonManager.SharedManager.GetRevisionPrefix() & " " & RevisonManager.SharedManager.GetRevisionLabel() & " - " & RevisonManager.SharedManager.GetRevisionDate)

            End If
        End If
    End Sub

    'THIS IS ONLY CALLED IN FROM RTF HOLDING SECTION
    Friend Sub GenerateRTFMigraDoc(ByRef sect As Section, ByVal bShowBlankInserts As Boolean, ByVal strBlankInsertsText As String, Optional ByVal bFromWS As Boolean = False, Optional ByVal bSystemOutlineSpecial As Boolean = False)
        ' Differs from GenerateMigraDoc in four ways: excluded clauses print nothing, keywords are
        ' always printed, the heading has only the ID bookmark, and the PrintCrossReferences
        ' setting decides cross references.
        Dim p As Paragraph
        Dim bShowCrossReferences As Boolean
        Dim ft As FormattedText

        If m_bRevisionExcludedOverride = True Then
            Return
        End If

        If Not bSystemOutlineSpecial Then
            p = sect.AddParagraph

            If Not bFromWS Then
                p.Style = "ch"
            Else
                p.Style = "WSClause"
            End If

            If bFromWS Then
                ft = p.AddFormattedText
                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, m_XelemClauseNumber.Value)
                p.AddSpace(1)
                ft = p.AddFormattedText
                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, m_XelemName.Value)
            Else
                If ContentManager.SharedManager.ShowClauseNumbers Then
                    ft = p.AddFormattedText
                    QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, m_XelemClauseNumber.Value)
                    p.AddSpace(1)
                End If

                ft = p.AddFormattedText
                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, m_XelemName.Value)
            End If

            ' The bookmark is added after the heading text, and only for the clause ID.
            p.AddBookmark(m_XelemClauseID.Value)
        End If

        'HERE WE DEFINE THE LIST AND MEMORY VARIABLES BASED ON USER SETTINGS
        DefineList()

        '*** CLAUSE CROSS REFERENCES ***
        bShowCrossReferences = False

        ' Show always prints references. OnlyBySection prints them only for worksection output,
        ' OnlyBySystem only for other output, and any other value never prints them.
        Select Case ContentManager.SharedManager.PrintCrossReferences
            Case ContentManager.DisplayCrossReferenceStatus.Show
                bShowCrossReferences = True
            Case ContentManager.DisplayCrossReferenceStatus.OnlyBySection
                If bFromWS Then
                    bShowCrossReferences = True ' Only print it in a worksection. If not from a worksection, don't print it
                Else
                    bShowCrossReferences = False
                End If
            Case ContentManager.DisplayCrossReferenceStatus.OnlyBySystem
                If bFromWS Then 'dont print by section
                    bShowCrossReferences = False
                Else
                    bShowCrossReferences = True 'print sections w/ no parents and system sections
                End If
            Case Else
                bShowCrossReferences = False
        End Select

        If Not m_XelemParentEnts Is Nothing Then
            If bShowCrossReferences = True Then
                ' This uses the same count rule and "Shared by:" or "Used by:" label as
                ' GenerateMigraDoc.
                If bFromWS OrElse m_XelemParentEnts.Descendants("SharedByItem").Count > 1 Then
                    p = sect.AddParagraph
                    ft = p.AddFormattedText
                    ft.Style = "Keyword-Name"
                    If (m_XelemParentEnts.Descendants("SharedByItem").Count > 1) Then
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, "Shared by:")
                    Else
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, "Used by:")
                    End If
                    p.AddSpace(1)
                    ft = p.AddFormattedText
                    ft.Style = "Keyword-Value"
                    'The first item in the par is the parent item, therefore the first XEL is not printed, but is used to seperate from 2 parents (System section control)
                    For Each HypLink As XElement In m_XelemParentEnts.Elements("SharedByItem")
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(ft, HypLink)
                        If HypLink.NextNode IsNot Nothing Then
                            If HypLink.NextNode.NextNode IsNot Nothing Then
                                ft.AddText("; ")
                            Else
                                ft.AddText("; and ")
                            End If
                        Else
                            ft.AddText(".")
                        End If
                    Next
                End If
            End If
        End If

        '*** Scheduling ***
        If m_bScheduleOverride Then ' Is Scheduled
            p = sect.AddParagraph
            ft = p.AddFormattedText
            ft.Style = "Keyword-Value"
            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(ft, "As " + m_strScheduleName)

            Dim ListData As New ListInfo()
            ListData.ContinuePreviousList = False
            ListData.ListType = ListType.BulletList1
            ListData.NumberPosition = Unit.FromMillimeter(8)

            p.Format.LeftIndent = Unit.FromMillimeter(13)
            p.Format.ListInfo = ListData
        Else
            ' No compact rule applies here, and an empty keyword list adds no paragraph.
            For Each child As clsKeyword In m_lstChildren
                child.GenerateRTFMigraDoc(sect, m_boolContinueLost, bShowBlankInserts, strBlankInsertsText, False)
                If m_boolContinueLost = False Then
                    m_boolContinueLost = True
                End If
            Next
        End If


        ' Unlike GenerateMigraDoc, this does not set KeepWithNext on the preceding paragraph
        ' before the note.
        If RevisonManager.SharedManager.RevisionsIncluded AndAlso RevisonManager.SharedManager.ShowClauseDetailsInline Then
            Dim revisionActionDone As RevisonManager.RevisionActions = RevisonManager.SharedManager.GetRevisionActionByEntityID(m_strGUID)
            If revisionActionDone <> RevisonManager.RevisionActions.Unchanged AndAlso revisionActionDone <> RevisonManager.RevisionActions.Unknown Then
                Dim revisionParagraph As Paragraph = sect.AddParagraph
                Dim revisionText As FormattedText = revisionParagraph.AddFormattedText

                revisionText.Color = Colors.Red
                revisionText.Italic = True
                revisionText.Font.Size = Unit.FromPoint(7)

                revisionText.AddTab()

                Select Case revisionActionDone
                    Case RevisonManager.RevisionActions.Added
                        revisionText.AddText("Added since")
                    Case RevisonManager.RevisionActions.Changed
                        revisionText.AddText("Revised since")
                    Case RevisonManager.RevisionActions.Deleted
                        revisionText.AddText("Deleted since")
                End Select

                revisionText.AddText(" - " & RevisonManager.SharedManager.GetRevisionPrefix() & " " & RevisonManager.SharedManager.GetRevisionLabel() & " - " & RevisonManager.SharedManager.GetRevisionDate)
            End If
        End If

    End Sub

    '*** IComparable ***************************************************************************************
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim strIn As String
        Dim strNow As String

        Try
            ' Non-clause arguments, and clauses whose sort code is empty, compare as equal (0).
            If TypeOf obj Is clsClause Then
                strNow = m_strSortCode
                strIn = CType(obj, clsClause).SortCode

                If strIn = "" Then Return 0
                If strNow = "" Then Return 0

                ' One leading letter is dropped, so only the digits are compared. For example
                ' "G20" against "G5" compares 20 with 5 and returns a positive value, while "F20"
                ' and "G20" compare equal.
                If Char.IsLetter(strIn.Chars(0)) Then strIn = strIn.Substring(1)
                If Char.IsLetter(strNow.Chars(0)) Then strNow = strNow.Substring(1)

                If IsNumeric(strNow) AndAlso IsNumeric(strIn) Then
                    Return Integer.Parse(strNow).CompareTo(Integer.Parse(strIn))
                Else
                    'Sort out clauses with suffices with digits post QUAVOVEX have suffix and gone to a digit only classification
                    If (Char.IsLetter(strNow.Last)) Then
                        ' A trailing letter is also dropped. For example "G20A" becomes "20A",
                        ' then "20", and ties with "G20".
                        strNow = strNow.Substring(0, strNow.Length - 1)
                    End If

                    If (Char.IsLetter(strIn.Last)) Then
                        strIn = strIn.Substring(0, strIn.Length - 1)
                    End If

                    ' Any sort code still not an integer makes Parse throw. The Catch below then
                    ' logs it and returns 0.
                    Return Integer.Parse(strNow).CompareTo(Integer.Parse(strIn))
                End If
            Else
                Return 0
            End If
        Catch ex As Exception
            ' Failures are logged and treated as equal rather than breaking the sort.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.FailedItem, ex.Message)
            Return 0
        End Try
    End Function

End Class
