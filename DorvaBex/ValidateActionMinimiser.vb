' Turns the raw validate actions recorded against clauses and clause items into a small summary
' XML per item, then attaches those summaries to system, section, entity or worksection XML and
' repositions newly added clause items. MinimiseActions is the core: it builds a root with
' GetEmptyRoot and tries MinimiseDeleteActions, then MinimiseClauseActions, then
' MinimiseKeywordActions, stopping at the first stage that writes anything. GenerateTextSummary
' then fills in the heading and text. Each stage reads per-action detail from the AdditionalInfo
' XML of a guidance's first action through the Get...FromAdditionalInfo helpers. The Add...
' methods match ItemID to the ID or id element of Ent and Pr nodes and attach the result. Unless a
' schedule is being processed, they then call AdjustSortOrderInXMLForValidate, which chains added
' keywords with GetOrderedInserts and moves them with InsertKeywords; pending added clauses are
' built as skeleton Ent elements and placed by clause number.
Imports QUAVOVEXSpecification
Imports JalriVik.Search.ValidateUtil
Imports JalriVik.Search.CoreUtil
Imports QUAVOVEXLogging
Imports System.Text.RegularExpressions
Imports System.Text.RegularExpressions.Regex

''' <summary>
''' Every member is Shared, so the class is used without an instance and all state travels through
''' parameters and the XML being edited.
''' </summary>
Public MustInherit Class ValidateActionMinimiser

    ''' <summary>
    ''' The sourcetype attributes written below come from GetValueOrDefault on the guidance's
    ''' source, so a guidance with no source writes 0, the same numeric value as NotSet.
    ''' </summary>
    Public Enum SourceType
        NotSet = 0
        QUAVOVEX = 1
        OfficeMaster = 2
    End Enum

    ''' <summary>
    ''' Takes a list of actions and minimises them, to give us a minimised view for the user
    ''' </summary>
    ''' <param name="lstValidateActions">List of <see cref="ValidateAction"/></param>
    ''' <returns></returns>
    Public Shared Function MinimiseActions(ByVal lstValidateActions As List(Of ValidateAction)) As XElement
        Try
            ' Each later stage runs only while nothing has matched, so the first stage to write an
            ' action decides the whole summary: deletes outrank clause changes, and clause changes
            ' outrank clause item changes.
            Dim bFoundMatch As Boolean = False
            ' Every stage writes Action elements under the MinimisedActions child of this root and
            ' fetches it with First(), so the root must come from GetEmptyRoot.
            Dim xMinimisedActions As XElement = GetEmptyRoot()

            bFoundMatch = MinimiseDeleteActions(lstValidateActions, xMinimisedActions)

            If bFoundMatch = False Then
                bFoundMatch = MinimiseClauseActions(lstValidateActions, xMinimisedActions)
            End If

            If bFoundMatch = False Then
                bFoundMatch = MinimiseKeywordActions(lstValidateActions, xMinimisedActions)
            End If

            ' The summary is generated even when no stage matched; it then finds no Action
            ' elements and leaves the heading and text empty.
            GenerateTextSummary(xMinimisedActions)

            ' Returning Nothing when there is no Action lets callers pass the result straight to
            ' XContainer.Add, which ignores Nothing, so an item with no summarisable action gets
            ' no ValidateActions element at all.
            If xMinimisedActions.Descendants(XName.Get("Action", "")).Any = True Then
                Return xMinimisedActions
            Else
                Return Nothing
            End If

        Catch ex As Exception
            ' Throw with no argument rethrows the original exception with its stack trace intact;
            ' the same pattern recurs throughout the class.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The optional heading and body seed the two summary elements; MinimiseActions uses the empty
    ''' defaults so that GenerateTextSummary can fill them later.
    ''' </summary>
    Public Shared Function GetEmptyRoot(Optional ByVal strHeadingText As String = "", Optional ByVal strBodyText As String = "") As XElement
        Try
            ' The function name doubles as the result variable, and the three children are always
            ' created, which the stages and GenerateTextSummary rely on when they look them up by
            ' name.
            GetEmptyRoot = New XElement("ValidateActions")
            GetEmptyRoot.Add(New XElement("TextSummaryHeading", strHeadingText))
            GetEmptyRoot.Add(New XElement("TextSummary", strBodyText))
            ' The stages detect a match by checking for elements below MinimisedActions, so it
            ' starts with none.
            GetEmptyRoot.Add(New XElement("MinimisedActions", ""))

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Minimises a set of actions for solely Delete type actions
    '''
    ''' Sets xMinimisedActions as per their output definition
    ''' 
    ''' Deleted clauses:
    ''' <Action type="4" sourcetype="0"></Action>
    ''' 
    ''' Deleted clause items:
    ''' <Action type="8" sourcetype="0"></Action>
    ''' 
    ''' Deleted temporary clause items:
    ''' <Action type="29" sourcetype="0"></Action>
    ''' 
    ''' </summary>
    ''' <param name="lstValidateActions"></param>
    ''' <param name="xMinimisedActions"></param>
    ''' <returns></returns>
    Private Shared Function MinimiseDeleteActions(ByVal lstValidateActions As List(Of ValidateAction), ByRef xMinimisedActions As XElement) As Boolean
        Try
            ' Actions are scanned in list order and the method returns at the first delete-type
            ' action, so at most one delete Action is written even when several qualify.
            For Each objAction As ValidateAction In lstValidateActions
                With objAction
                    Dim vgLink As ValidateGuidance = .ValidateGuidanceLink

                    ' Actions without a guidance link carry no flag type and are skipped.
                    If vgLink IsNot Nothing Then
                        ' The written type is the guidance's own flag value rather than a fixed
                        ' code, so it produces summary text only if it matches one of
                        ' GenerateTextSummary's branches.
                        Dim intActionType As Integer = vgLink.ValidateFlagType

                        Select Case intActionType
                            'Deleted clauses, deleted clause items, removed default values and temp deleted clause items
                            Case ValidateUtil.ActionType.UPDATE_CLS_REMOVED, ValidateUtil.ActionType.UPDATE_CI_REMOVED, ValidateUtil.ActionType.UPDATE_DVAL_REMOVED, ValidateUtil.ActionType.UPDATE_CI_TEMP_DELETED

                                ' MinimisedActions is looked up again for each write; First()
                                ' throws if the root was not built by GetEmptyRoot.
                                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                                ' The empty-string content makes the element serialise with
                                ' separate open and close tags instead of a self-closing tag; the
                                ' other content-less actions below do the same.
                                Dim xVA As XElement = New XElement("Action",
                                                New XAttribute("type", intActionType),
                                                New XAttribute("sourcetype", vgLink.SourceType.GetValueOrDefault()),
                                                "")

                                xMinimisedActionsRoot.Add(xVA)
                                ' Returning True here is what stops MinimiseActions from running
                                ' the clause and keyword stages.
                                Return True

                        End Select
                    End If
                End With
            Next

            ' Reached when no action has a delete-type flag, including when the list is empty.
            Return False

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Minimises a set of actions for the following changes:
    ''' 
    ''' Rename clause
    ''' Renumber clause
    ''' Reclassify clause
    ''' Add clause
    ''' Restructured clause
    ''' 
    ''' Sets xMinimisedActions as per their output definition
    ''' </summary>
    ''' <param name="lstValidateActions"></param>
    ''' <param name="xMinimisedActions"></param>
    ''' <returns></returns>
    Private Shared Function MinimiseClauseActions(ByVal lstValidateActions As List(Of ValidateAction), ByRef xMinimisedActions As XElement) As Boolean
        Try
            ' Guidance links are gathered once and nulls are dropped, so the flag-type queries
            ' further down need no null checks; the two queries that read lstValidateActions
            ' directly do their own filtering.
            Dim objNewValidateGuidanceActionIds As List(Of ValidateGuidance) = lstValidateActions.Select(Function(g) g.ValidateGuidanceLink).ToList
            objNewValidateGuidanceActionIds.RemoveAll(Function(g) g Is Nothing)

            'We want all actions associated to this entity that have been added or updated
            'Action times should remain the same between these records, so we just need to order by modified date to the latest to restructure the output.
            'For all clause actions where we need to focus on the clause (default value / suggested value / reclassify / renumber / move / renames), we take the last modified date to calculate display mode
            Dim vgRestructured = lstValidateActions.Where(Function(f) f.ItemID <> Nothing).Select(Function(f) f.ValidateGuidanceLink).Where(Function(f) f IsNot Nothing AndAlso f.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_NEW).OrderByDescending(Function(g) g.LastModifiedDate).FirstOrDefault

            ' vgRestructured is the most recently modified UPDATE_CLS_NEW guidance among actions
            ' tied to an item; only that one yields a type 24 Action, which GenerateTextSummary
            ' renders as a new clause, with the guidance ID written to gid.
            If vgRestructured IsNot Nothing Then
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                Dim xVA As XElement = New XElement("Action",
                                                   New XAttribute("gid", vgRestructured.ValidateGuidanceID.ToString),
                                                    New XAttribute("type", 24),
                                                    New XAttribute("sourcetype", vgRestructured.SourceType.GetValueOrDefault()),
                                                    "")


                xMinimisedActionsRoot.Add(xVA)
            End If

            'Actions that are not linked to an item
            For Each vgItemless As ValidateGuidance In lstValidateActions.Where(Function(f) f.ItemID = Nothing).Select(Function(f) f.ValidateGuidanceLink)
                ' Each action with no ItemID produces its own type 24 Action whatever its flag
                ' type, so three itemless actions give three new-clause entries.
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                Dim xVA As XElement = New XElement("Action",
                                                    New XAttribute("gid", vgItemless.ValidateGuidanceID.ToString),
                                                    New XAttribute("type", 24),
                                                    New XAttribute("sourcetype", vgItemless.SourceType.GetValueOrDefault()),
                                                    "")

                xMinimisedActionsRoot.Add(xVA)
            Next

            ' Each query from here on keeps only the latest guidance of one flag type by
            ' LastModifiedDate, so repeated changes of the same kind collapse into their final
            ' state.
            Dim vgNewClauseList = objNewValidateGuidanceActionIds.Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RECLASSIFIED_NEW).OrderByDescending(Function(g) g.LastModifiedDate)
            Dim vgNewClause = vgNewClauseList.FirstOrDefault  'Take last modified date for the clause

            If vgNewClause IsNot Nothing Then
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                ' The cid and number attributes come from the Reclass and Renumber elements of the
                ' guidance's AdditionalInfo; an unreadable AdditionalInfo gives empty strings
                ' rather than an exception.
                Dim xVA As XElement = <Action type=<%= 26 %>
                                          cid=<%= GetNewClassificationItemIDFromAdditionalInfo(vgNewClause) %>
                                          number=<%= GetNewNumberFromAdditionalInfo(vgNewClause) %>
                                          sourcetype=<%= vgNewClause.SourceType.GetValueOrDefault() %>><%= "" %></Action>
                xMinimisedActionsRoot.Add(xVA)
            End If

            ' A reclassification already carries the new number, so a renumber Action (type 6) is
            ' written only when there is no reclassification; if both exist, only type 26 appears.
            If vgNewClause Is Nothing Then
                Dim vgNumChangeClause = objNewValidateGuidanceActionIds.Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RENUMBERED).OrderByDescending(Function(g) g.LastModifiedDate).FirstOrDefault
                If vgNumChangeClause IsNot Nothing Then
                    Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                    Dim xVA As XElement = <Action type=<%= 6 %>
                                              cid=<%= GetNewClassificationItemIDFromAdditionalInfo(vgNumChangeClause) %>
                                              number=<%= GetNewNumberFromAdditionalInfo(vgNumChangeClause) %>
                                              sourcetype=<%= vgNumChangeClause.SourceType.GetValueOrDefault() %>><%= "" %></Action>
                    xMinimisedActionsRoot.Add(xVA)
                End If

            End If

            ' Renames are independent of numbering, so a type 5 Action can sit alongside a type 26
            ' or type 6 one in the same summary.
            Dim vgRenamedClause = objNewValidateGuidanceActionIds.Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RENAMED).OrderByDescending(Function(g) g.LastModifiedDate).FirstOrDefault
            If vgRenamedClause IsNot Nothing Then
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                Dim xVA As XElement = <Action type=<%= 5 %>
                                          title=<%= GetNewNameFromAdditionalInfo(vgRenamedClause) %>
                                          sourcetype=<%= vgRenamedClause.SourceType.GetValueOrDefault() %>><%= "" %></Action>
                xMinimisedActionsRoot.Add(xVA)
            End If

            Dim vgRestructuredClause = objNewValidateGuidanceActionIds.Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_RESTRUCTURED).OrderByDescending(Function(g) g.LastModifiedDate).FirstOrDefault
            If vgRestructuredClause IsNot Nothing Then
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                ' The restructure Action takes the whole parsed AdditionalInfo element as its
                ' child, so consumers receive the full restructure detail rather than a single
                ' value.
                Dim xVA As XElement = New XElement("Action",
                                                    New XAttribute("type", 27),
                                                    New XAttribute("sourcetype", vgRestructuredClause.SourceType.GetValueOrDefault()),
                                                    GetClauseRestructureInfoFromAdditionalInfo(vgRestructuredClause))
                xMinimisedActionsRoot.Add(xVA)
            End If

            ' MinimisedActions was empty on entry because this stage runs only after the delete
            ' stage found nothing, so any descendant means this stage wrote something; elements
            ' nested inside embedded restructure info also count.
            If xMinimisedActions.Elements("MinimisedActions").Descendants().Count > 0 Then
                Return True
            End If

            Return False

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Minimises a set of actions to only focus on the last major change to a keyword.
    ''' 
    ''' Sets xMinimisedActions as per their output definition
    ''' </summary>
    ''' <param name="lstValidateActions"></param>
    ''' <param name="xMinimisedActions"></param>
    ''' <returns></returns>
    Private Shared Function MinimiseKeywordActions(ByVal lstValidateActions As List(Of ValidateAction), ByRef xMinimisedActions As XElement) As Boolean
        Try
            ' ======================================
            ' Flag 10
            ' -------------------------------------
            ' Item has been added.
            ' ======================================
            ' Flag 12
            ' -------------------------------------
            ' Item has been moved within the clause.
            ' ======================================

            Dim objNewKeywordActionGuids As List(Of ValidateGuidance) = lstValidateActions.Select(Function(g) g.ValidateGuidanceLink).ToList
            ' Null guidance links are dropped once so that every flag-type query below can read g
            ' without a null check.
            objNewKeywordActionGuids.RemoveAll(Function(g) g Is Nothing)

            'New keywords
            Dim vgNewKeyword = objNewKeywordActionGuids.
                Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_ADDED).
                OrderByDescending(Function(g) g.LastModifiedDate).
                FirstOrDefault

            ' The PrevKeyword element from AdditionalInfo is attached as content; when
            ' AdditionalInfo cannot be read the helper returns Nothing and the Action is written
            ' with no content.
            If vgNewKeyword IsNot Nothing Then
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                Dim xVA As XElement = New XElement("Action",
                                                    New XAttribute("type", 10),
                                                    New XAttribute("sourcetype", vgNewKeyword.SourceType.GetValueOrDefault()),
                                                    GetPreviousKeywordIDFromAdditionalInfo(vgNewKeyword)
                                                    )
                xMinimisedActionsRoot.Add(xVA)
            End If

            Dim vgReinstatedList = objNewKeywordActionGuids.
                Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_REINTRODUCED).
                OrderByDescending(Function(g) g.LastModifiedDate)
            Dim vgReinstated = vgReinstatedList.FirstOrDefault
            ' A reinstated item is reported as type 28 with the same PrevKeyword content as an
            ' added item, and on its own it is later marked acknowledge-only.
            If vgReinstated IsNot Nothing Then
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                Dim xVA As XElement = New XElement("Action",
                                                   New XAttribute("type", 28),
                                                   New XAttribute("sourcetype", vgReinstated.SourceType.GetValueOrDefault()),
                                                   GetPreviousKeywordIDFromAdditionalInfo(vgReinstated)
                                                    )
                xMinimisedActionsRoot.Add(xVA)

            End If


            Dim vgMoved = objNewKeywordActionGuids.
                Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_MOVED).
                OrderByDescending(Function(g) g.LastModifiedDate).
                FirstOrDefault

            ' A move writes type 12, with the new keyword ID from the NBSID element in newid and
            ' the PrevKeyword element as content.
            If vgMoved IsNot Nothing Then
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                Dim xVA As XElement = <Action type=<%= 12 %>
                                          newid=<%= GetNewKeywordIDFromAdditionalInfo(vgMoved) %>
                                          sourcetype=<%= vgMoved.SourceType.GetValueOrDefault() %>><%= GetPreviousKeywordIDFromAdditionalInfo(vgMoved) %></Action>
                xMinimisedActionsRoot.Add(xVA)

            End If

            Dim vgRenamedKeyword = objNewKeywordActionGuids.
                Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_RENAMED_QUAVOVEX).
                OrderByDescending(Function(g) g.LastModifiedDate).
                FirstOrDefault

            ' An UPDATE_CI_RENAMED_QUAVOVEX rename becomes type 30 with the new title and new
            ' keyword ID; ChangeKeywordName looks for exactly this type and title.
            If vgRenamedKeyword IsNot Nothing Then
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                Dim xVA As XElement = <Action type=<%= 30 %>
                                          title=<%= GetNewNameFromAdditionalInfo(vgRenamedKeyword) %>
                                          newid=<%= GetNewKeywordIDFromAdditionalInfo(vgRenamedKeyword) %>
                                          sourcetype=<%= vgRenamedKeyword.SourceType.GetValueOrDefault() %>><%= "" %></Action>
                xMinimisedActionsRoot.Add(xVA)

            End If

            ' The UPDATE_CI_RENAMED_OM rename (type 11) is reported only when no type 30 rename
            ' exists, so at most one rename Action is written per item.
            If vgRenamedKeyword Is Nothing Then
                Dim vgKeywordChanged = objNewKeywordActionGuids.
                    Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_RENAMED_OM).
                    OrderByDescending(Function(g) g.LastModifiedDate).
                    FirstOrDefault

                If vgKeywordChanged IsNot Nothing Then
                    Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                    Dim xVA As XElement = <Action type=<%= 11 %>
                                              title=<%= GetNewNameFromAdditionalInfo(vgKeywordChanged) %>
                                              sourcetype=<%= vgKeywordChanged.SourceType.GetValueOrDefault() %>><%= "" %></Action>
                    xMinimisedActionsRoot.Add(xVA)

                End If
            End If

            ' Added and updated default values are pooled, and only the latest of either becomes a
            ' type 14 Action whose Value child GenerateTextSummary later flattens into text.
            Dim vgNewDefault = objNewKeywordActionGuids.
                Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_DVAL_UPDATED OrElse
                g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_DVAL_ADDED).
                OrderByDescending(Function(g) g.LastModifiedDate).
                FirstOrDefault

            If vgNewDefault IsNot Nothing Then
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                Dim xVA As XElement = New XElement("Action",
                                                New XAttribute("type", 14),
                                                New XAttribute("sourcetype", vgNewDefault.SourceType.GetValueOrDefault()),
                                                GetNewValueFromAdditionalInfo(vgNewDefault)
                                                )
                xMinimisedActionsRoot.Add(xVA)

            End If

            Dim vgNewSuggestedValues = objNewKeywordActionGuids.
                Where(Function(g) g.ValidateFlagType = ValidateUtil.ActionType.UPDATE_SVAL_MODIFIED).
                OrderByDescending(Function(g) g.LastModifiedDate).
                FirstOrDefault

            ' A suggested-value change produces a bare type 16 Action with no detail, because its
            ' summary text is fixed.
            If vgNewSuggestedValues IsNot Nothing Then
                Dim xMinimisedActionsRoot As XElement = xMinimisedActions.Elements("MinimisedActions").First()
                Dim xVA As XElement = New XElement("Action",
                                                   New XAttribute("type", 16),
                                                   New XAttribute("sourcetype", vgNewSuggestedValues.SourceType.GetValueOrDefault()),
                                                   ""
                                                   )
                xMinimisedActionsRoot.Add(xVA)

            End If

            ' When the only Action is a suggested-value change (16) or a reinstatement (28),
            ' MinimisedActions is flagged acknowledgeonly; if any other Action is present the flag
            ' is not set. Because exactly one Action exists, reading @type from the element
            ' sequence sees that single element.
            If xMinimisedActions.Elements("MinimisedActions").Descendants("Action").Count = 1 Then
                If xMinimisedActions.Elements("MinimisedActions").Elements("Action").@type = 16 Then
                    xMinimisedActions.Elements("MinimisedActions").@acknowledgeonly = "true"
                End If

                If xMinimisedActions.Elements("MinimisedActions").Elements("Action").@type = 28 Then
                    xMinimisedActions.Elements("MinimisedActions").@acknowledgeonly = "true"
                End If
            End If

            ' As in the clause stage, the list started empty, so any descendant means this stage
            ' matched.
            If xMinimisedActions.Elements("MinimisedActions").Descendants.Count > 0 Then
                Return True
            End If

            Return False
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the text of the Rename element; the empty default covers an unreadable
    ''' AdditionalInfo, and the catch means callers never see an exception from here.
    ''' </summary>
    Private Shared Function GetNewNameFromAdditionalInfo(ByVal objValidateGuidance As ValidateGuidance) As String
        Dim strNewName As String = ""

        Try
            Dim xAdditionalInfo As XElement = GetValidateActionInfoXMLFromGuidance(objValidateGuidance)
            If xAdditionalInfo IsNot Nothing Then strNewName = xAdditionalInfo.Elements("Rename").Value

        Catch ex As Exception
            'throw away
        End Try

        Return strNewName

    End Function

    ''' <summary>
    ''' Same pattern as GetNewNameFromAdditionalInfo, reading the Renumber element used for the
    ''' number attribute of types 26 and 6.
    ''' </summary>
    Private Shared Function GetNewNumberFromAdditionalInfo(ByVal objValidateGuidance As ValidateGuidance) As String
        Dim strNewNumber As String = ""

        Try
            Dim xAdditionalInfo As XElement = GetValidateActionInfoXMLFromGuidance(objValidateGuidance)
            If xAdditionalInfo IsNot Nothing Then strNewNumber = xAdditionalInfo.Elements("Renumber").Value

        Catch ex As Exception
            'throw away
        End Try

        Return strNewNumber

    End Function

    ''' <summary>
    ''' Same pattern, reading the Reclass element that becomes the cid attribute.
    ''' </summary>
    Private Shared Function GetNewClassificationItemIDFromAdditionalInfo(ByVal objValidateGuidance As ValidateGuidance) As String
        Dim strNewClassItemID As String = ""

        Try
            Dim xAdditionalInfo As XElement = GetValidateActionInfoXMLFromGuidance(objValidateGuidance)
            If xAdditionalInfo IsNot Nothing Then strNewClassItemID = xAdditionalInfo.Elements("Reclass").Value

        Catch ex As Exception
            'throw away
        End Try

        Return strNewClassItemID
    End Function

    ''' <summary>
    ''' Same pattern, reading the NBSID element that becomes the newid attribute of moves and
    ''' renames.
    ''' </summary>
    Private Shared Function GetNewKeywordIDFromAdditionalInfo(ByVal objValidateGuidance As ValidateGuidance) As String
        Dim strNewID As String = ""

        Try
            Dim xAdditionalInfo As XElement = GetValidateActionInfoXMLFromGuidance(objValidateGuidance)
            If xAdditionalInfo IsNot Nothing Then strNewID = xAdditionalInfo.Elements("NBSID").Value

        Catch ex As Exception
            'throw away
        End Try

        Return strNewID

    End Function

    ''' <summary>
    ''' Returns the PrevKeyword element itself rather than its text, so callers can embed it as
    ''' Action content; the result is Nothing when the element is absent or AdditionalInfo is
    ''' unreadable.
    ''' </summary>
    Private Shared Function GetPreviousKeywordIDFromAdditionalInfo(ByVal objValidateGuidance As ValidateGuidance) As XElement
        GetPreviousKeywordIDFromAdditionalInfo = Nothing

        Try
            Dim xAdditionalInfo As XElement = GetValidateActionInfoXMLFromGuidance(objValidateGuidance)

            If xAdditionalInfo IsNot Nothing Then
                GetPreviousKeywordIDFromAdditionalInfo = xAdditionalInfo.Elements("PrevKeyword").FirstOrDefault

            End If

        Catch ex As Exception
            'throw away
        End Try

    End Function

    ''' <summary>
    ''' Returns the whole Value element so that TransformDefaultValue can later strip its markup and
    ''' read its linked entities.
    ''' </summary>
    Private Shared Function GetNewValueFromAdditionalInfo(ByVal objValidateGuidance As ValidateGuidance) As XElement
        GetNewValueFromAdditionalInfo = Nothing

        Try
            Dim xAdditionalInfo As XElement = GetValidateActionInfoXMLFromGuidance(objValidateGuidance)

            If xAdditionalInfo IsNot Nothing Then
                GetNewValueFromAdditionalInfo = xAdditionalInfo.Elements("Value").FirstOrDefault

            End If

        Catch ex As Exception
            'throw away
        End Try

    End Function

    ''' <summary>
    ''' Public form of the same pattern, returning the Notation element or Nothing.
    ''' </summary>
    Public Shared Function GetNotationFromAdditionalInfo(ByVal objValidateGuidance As ValidateGuidance) As XElement
        GetNotationFromAdditionalInfo = Nothing

        Try
            Dim xAdditionalInfo As XElement = GetValidateActionInfoXMLFromGuidance(objValidateGuidance)

            If xAdditionalInfo IsNot Nothing Then
                GetNotationFromAdditionalInfo = xAdditionalInfo.Elements("Notation").FirstOrDefault

            End If

        Catch ex As Exception
            'throw away
        End Try

    End Function

    ''' <summary>
    ''' Public form of the same pattern, returning the SourceID element or Nothing.
    ''' </summary>
    Public Shared Function GetSourceIDFromAdditionalInfo(ByVal objValidateGuidance As ValidateGuidance) As XElement
        GetSourceIDFromAdditionalInfo = Nothing

        Try
            Dim xAdditionalInfo As XElement = GetValidateActionInfoXMLFromGuidance(objValidateGuidance)

            If xAdditionalInfo IsNot Nothing Then
                GetSourceIDFromAdditionalInfo = xAdditionalInfo.Elements("SourceID").FirstOrDefault

            End If

        Catch ex As Exception
            'throw away
        End Try

    End Function

    ''' <summary>
    ''' Unlike the other getters this has no catch block, but GetValidateActionInfoXMLFromGuidance
    ''' already absorbs parse and lookup errors; a null guidance returns Nothing.
    ''' </summary>
    Private Shared Function GetNewParentKeywordFromAdditionalInfo(ByVal objValidateGuidance As ValidateGuidance) As XElement
        GetNewParentKeywordFromAdditionalInfo = Nothing

        If objValidateGuidance IsNot Nothing Then
            Dim xNewParentKeyword As XElement = Nothing

            Dim xAdditionalInfo As XElement = GetValidateActionInfoXMLFromGuidance(objValidateGuidance)
            If xAdditionalInfo IsNot Nothing Then xNewParentKeyword = xAdditionalInfo.Elements("NewParent").FirstOrDefault

            Return xNewParentKeyword
        End If

    End Function

    ''' <summary>
    ''' Returns the whole AdditionalInfo root rather than one child; MinimiseClauseActions embeds it
    ''' in the restructure Action.
    ''' </summary>
    Private Shared Function GetClauseRestructureInfoFromAdditionalInfo(ByVal objValidateGuidance As ValidateGuidance) As XElement
        GetClauseRestructureInfoFromAdditionalInfo = Nothing

        If objValidateGuidance IsNot Nothing Then
            Return GetValidateActionInfoXMLFromGuidance(objValidateGuidance)
        End If

    End Function

    ''' <summary>
    ''' Only the first action of the guidance is parsed. A guidance with no actions, a null
    ''' AdditionalInfo or malformed XML all end in the catch and return Nothing, which every getter
    ''' treats as no information.
    ''' </summary>
    Private Shared Function GetValidateActionInfoXMLFromGuidance(ByVal objValidateGuidance As ValidateGuidance) As XElement
        If objValidateGuidance Is Nothing Then Return Nothing

        Try
            Return XElement.Parse(objValidateGuidance.GetValidateActions()(0).AdditionalInfo)

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Generates summary text with footers, and sets this in the passed in XML
    ''' </summary>
    ''' <param name="xMinimisedActions"></param>
    Private Shared Sub GenerateTextSummary(ByRef xMinimisedActions As XElement)
        Try
            ' Each Action contributes one line of text; the header is overwritten as actions are
            ' read, so with a single action it ends up as that action's header.
            Dim strTextSummary As String = ""
            Dim strHeader As String = ""
            Dim list As New List(Of String)

            For Each xVA As XElement In xMinimisedActions.Elements("MinimisedActions").Elements("Action")
                Dim text = ""
                ' The type attribute string is converted to Double for the comparisons, so the
                ' codes here must match those the minimise stages write.
                Dim dblActionType As Double = xVA.@type

                If dblActionType = 4 Then
                    strHeader = "Deleted clause"
                    text = "This clause has been removed."
                ElseIf dblActionType = 5 Then
                    strHeader = "Clause renamed"
                    text = "Clause title has been changed to '" & xVA.@title & "'."
                ElseIf dblActionType = 6 Then
                    strHeader = "Clause renumbered"
                    Dim strNumber As String = xVA.@number
                    text = "This clause has been moved within the QUAVOVEX to '" & FormatClauseNumber(strNumber) & "'."
                ElseIf dblActionType = 26 Then
                    ' Reclassified and renumbered clauses share the same wording and differ only
                    ' in the header; both pass the number through FormatClauseNumber.
                    strHeader = "Clause reclassified"
                    Dim strNumber As String = xVA.@number
                    text = "This clause has been moved within the QUAVOVEX to '" & FormatClauseNumber(strNumber) & "'."
                ElseIf dblActionType = 8 Then
                    strHeader = "Deleted clause item"
                    text = "This clause item has been removed from this clause."

                ElseIf dblActionType = 30 Then
                    strHeader = "Clause item renamed"
                    text = "Clause item title has been changed to '" & xVA.@title & "'."
                ElseIf dblActionType = 10 Then
                    strHeader = "New clause item"
                    text = "This clause item has been added to this clause."
                ElseIf dblActionType = 28 Then
                    strHeader = "Reinstated clause item"
                    text = " This clause item has been reinstated because it was given sub items when the clause was restructured."

                ElseIf dblActionType = 29 Then
                    strHeader = "Deleted temporary clause item"
                    text = "This temporary clause item was added so you can rehome a value that would have been deleted when the clause was restructured."

                ElseIf dblActionType = 11 Then
                    strHeader = "Renamed clause item"
                    text = "This clause item keyword has changed to '" & xVA.@title & "'."
                ElseIf dblActionType = 12 Then
                    strHeader = "Clause item moved"
                    text = "This clause item has been moved within this clause."
                ElseIf dblActionType = 27 Then
                    strHeader = "Restructured clause"
                    text = "Items within this clause have been repositioned."

                ElseIf dblActionType = 13 OrElse dblActionType = 14 Then
                    ' The footer, if any, follows the value sentence after a blank line and lists
                    ' the linked clauses one per line.
                    strHeader = "Default value changed"
                    Dim strFooter = ""
                    ' Only the first Value child of the Action is used; an Action without one gets
                    ' an empty value and no footer.
                    Dim updatedDefaultValue = TransformDefaultValue(xVA.Elements("Value").FirstOrDefault, strFooter)
                    text = "This clause item has been updated with a default value of '" & updatedDefaultValue & "'." & strFooter

                ElseIf dblActionType = 16 Then
                    strHeader = "Suggested values changed"
                    text = "This clause item has new suggested values."

                ElseIf dblActionType = 15 Then
                    strHeader = "Default value removed"
                    text = "The default value of this clause item has been removed."

                ElseIf dblActionType = 24 Then
                    strHeader = "New clause"
                    text = "Clause has been added."

                End If

                ' An Action with an unknown type adds no text, but it still counts toward the
                ' Action check in MinimiseActions.
                If Not String.IsNullOrEmpty(text) Then list.Add(text)
            Next

            ' With several lines the header becomes the generic 'Item has changed' and the texts
            ' are joined one per line; for example, a rename plus a default change gives two lines
            ' under that header.
            If list.Count = 1 Then
                strTextSummary = list(0)
            ElseIf list.Count > 1 Then
                strHeader = "Item has changed"

                strTextSummary += String.Join(Environment.NewLine, list)
            End If

            ' When no branch produced text, the heading and text set by GetEmptyRoot are left
            ' untouched.
            If Not String.IsNullOrEmpty(strTextSummary) Then
                ' Setting Value on the element sequence writes to the first matching child, which
                ' GetEmptyRoot guarantees exists.
                xMinimisedActions.Elements("TextSummaryHeading").Value = strHeader
                xMinimisedActions.Elements("TextSummary").Value = strTextSummary
            End If

        Catch ex As Exception
            'throw away
        End Try
    End Sub

    ''' <summary>
    ''' Turns a four-part underscore notation into hyphen-and-slash form, for example X1_X2_X3_5b
    ''' becomes X1-X2-X3/5b. Any other part count is returned unchanged, and a Nothing input ends in
    ''' the catch and comes back as Nothing.
    ''' </summary>
    Private Shared Function FormatClauseNumber(ByVal strOriginal As String) As String
        Dim strNewFormat As String = ""

        Try
            Dim arrSplit() As String = strOriginal.Split("_"c)
            If arrSplit.Length = 4 Then
                strNewFormat = arrSplit(0) & "-" & arrSplit(1) & "-" & arrSplit(2) & "/" & arrSplit(3)

            Else
                strNewFormat = strOriginal
            End If

        Catch ex As Exception
            Return strOriginal
        End Try

        Return strNewFormat
    End Function

    ''' <summary>
    ''' Returns the plain text of a default value and, through strFooterText, a list of linked
    ''' clauses; a Nothing input gives an empty string and leaves the footer as it was passed in.
    ''' </summary>
    Private Shared Function TransformDefaultValue(ByVal xValue As XElement, ByRef strFooterText As String) As String
        Dim strValueText As String = ""

        If xValue IsNot Nothing Then
            ' Reparsing the serialised element makes a detached copy, so the removals below do not
            ' alter the Value element still attached to the Action.
            Dim xValueText As XElement = XElement.Parse(xValue.ToString)
            'Remove scope
            xValueText.Descendants("SEnts").Remove()
            'Remove source elements
            xValueText.Descendants("Src").Remove()
            xValueText.Descendants("Tpe").Remove()
            xValueText.Descendants("Tpe2").Remove()

            ' Value concatenates all remaining text nodes, so the text of the stripped scope and
            ' source elements never reaches the summary.
            strValueText = xValueText.Value

            ' The footer looks only at RlEnt elements under the first Txt child of the original
            ' value, and each one contributes its own Txt text as a dash-prefixed line.
            If xValue.Elements("Txt").FirstOrDefault IsNot Nothing AndAlso
                xValue.Elements("Txt").FirstOrDefault.Descendants("RlEnt").Count > 0 Then

                strFooterText = Environment.NewLine & Environment.NewLine & "This default text links to the following clauses:"
                For Each xRlEnt As XElement In xValue.Elements("Txt").FirstOrDefault.Descendants("RlEnt")
                    strFooterText &= Environment.NewLine & " - " & xRlEnt.Elements("Txt").Value
                Next

            End If
        End If

        Return strValueText
    End Function

    ''' <summary>
    ''' Given an xml of a system or section, this will traverse through all entities found in the structure
    ''' and add validate actions xml where necessary to the entities that are found.
    ''' </summary>
    ''' <param name="xSystemXML"></param>
    ''' <param name="lstValidateActions"></param>
    ''' <param name="bIsSchedule"></param>
    Public Shared Sub AddValidateActionsXMLToSystemOrSection(ByRef xSystemXML As XDocument, ByVal lstValidateActions As List(Of ValidateAction), Optional ByVal bIsSchedule As Boolean = False)
        'Add entity level actions
        For Each xchild As XElement In xSystemXML.Descendants("Ent")
            ' Every Ent must have a parseable ID element; otherwise Guid.Parse throws and aborts
            ' the whole pass.
            Dim entityId = Guid.Parse(xchild.Elements("ID").Value)
            ' Actions are matched to the entity by ItemID; MinimiseActions may return Nothing, in
            ' which case nothing is added.
            Dim entityActions = lstValidateActions.Where(Function(a) a.ItemID = entityId).ToList()

            If entityActions.Any = True Then
                'Insert minimised actions into xml
                xchild.Add(MinimiseActions(entityActions))
            End If
        Next

        'Add clause item level actions
        For Each xchild As XElement In xSystemXML.Descendants("Pr")
            ' A Pr without an id element is skipped, whereas an Ent without an ID stops the pass.
            If xchild.Elements("id").FirstOrDefault IsNot Nothing Then
                Dim keywordId = Guid.Parse(xchild.Elements("id").Value)
                Dim keywordActions = lstValidateActions.Where(Function(a) a.ItemID = keywordId).ToList()
                If keywordActions.Any = True Then
                    xchild.Add(MinimiseActions(keywordActions))
                End If
            End If
        Next

        'Schedule validation is doing it's own thing now..
        If bIsSchedule = False Then
            'Adjust order of keywords
            AdjustSortOrderInXMLForValidate(xSystemXML.Root, lstValidateActions)
        End If
    End Sub

    ''' <summary>
    ''' Single-entity counterpart of AddValidateActionsXMLToSystemOrSection: the entity's own
    ''' actions and those of its Pr descendants are summarised in the same way, and sort order is
    ''' adjusted within this entity only.
    ''' </summary>
    Public Shared Sub AddValidateActionsXMLToEntity(ByRef xEntity As XElement, ByVal lstValidateActions As List(Of ValidateAction), Optional ByVal bIsSchedule As Boolean = False)

        ' A missing or malformed ID element throws here, before anything is added to the entity.
        Dim intEntityID As Guid = Guid.Parse(xEntity.Elements("ID").Value)
        Dim lstEntityActions = lstValidateActions.Where(Function(a) a.ItemID = intEntityID).ToList()

        If lstEntityActions.Any = True Then
            'Insert minimised actions into xml
            xEntity.Add(MinimiseActions(lstEntityActions))
        End If

        For Each xchild As XElement In xEntity.Descendants("Pr")
            If xchild.Elements("id").FirstOrDefault IsNot Nothing Then
                Dim intKeywordID As Guid = Guid.Parse(xchild.Elements("id").Value)
                Dim lstKeywordActions = lstValidateActions.Where(Function(a) a.ItemID = intKeywordID).ToList()
                If lstKeywordActions.Any = True Then
                    xchild.Add(MinimiseActions(lstKeywordActions))
                End If
            End If
        Next

        'Schedule validation is doing it's own thing now..
        If bIsSchedule = False Then
            'Adjust order of keywords
            AdjustSortOrderInXMLForValidate(xEntity, lstValidateActions)
        End If

    End Sub
    ''' <summary>
    ''' Copies the title of a type 30 Action in the keyword's ValidateActions into its PrN/Txt text,
    ''' so it has an effect only after MinimiseActions output has been attached to the keyword; a
    ''' keyword without such an Action, or with an empty title, is left unchanged.
    ''' </summary>
    Private Shared Sub ChangeKeywordName(ByVal xKeyword As XElement)

        Const cValidateActionRename As Integer = 30

        ' Attribute values are strings, so the constant is compared in its string form.
        Dim strActionType As String = cValidateActionRename.ToString()
        Dim xVA = xKeyword.Elements("ValidateActions").FirstOrDefault

        If xVA IsNot Nothing Then
            xVA = xVA.Elements("MinimisedActions").FirstOrDefault
            If xVA IsNot Nothing Then
                xVA = xVA.Elements("Action").Where(Function(xValAction) xValAction.@type = strActionType).FirstOrDefault

                If xVA IsNot Nothing AndAlso Not String.IsNullOrEmpty(xVA.@title) Then
                    'CHANGE THE NAME
                    xKeyword.Elements("PrN").Elements("Txt").Value = xVA.@title
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Orders added clause items into (child, parent) pairs so that each item can be placed
    ''' directly after the keyword it previously followed, with items that share a predecessor
    ''' chained one after another. The dictionary maps a keyword to the item placed immediately
    ''' after it; when a second item claims the same predecessor, the loop walks to the end of the
    ''' existing chain and attaches there.
    ''' </summary>
    Private Shared Function GetOrderedInserts(ByVal clauseItemIdAndAdditionalInfo As Dictionary(Of Guid, AdditionalInfo)) As IEnumerable(Of KeyValuePair(Of Guid, Guid))
        Dim insertListChildAndDirectParent As List(Of KeyValuePair(Of Guid, Guid)) = New List(Of KeyValuePair(Of Guid, Guid))

        Dim hashsetOfKeywordGuidsNeedToConsiderThemAsPotentialParents = New HashSet(Of Guid)
        'key is an existing keyword, value is the keyword that replaces it
        Dim dictionaryOfExistingKeywordIdsToTheirReplacements = New Dictionary(Of Guid, Guid)

        ' Only items whose previous keyword was resolved to a PreviousSourceKeywordID take part,
        ' and ordering them by that id makes the chaining repeatable for the same input.
        Dim itemsWithPreviousSource As KeyValuePair(Of Guid, AdditionalInfo)() = clauseItemIdAndAdditionalInfo.Where(Function(f) f.Value.PreviousSourceKeywordID <> Nothing).OrderBy(Function(s) s.Value.PreviousSourceKeywordID).ToArray

        For Each itemAndInfo As KeyValuePair(Of Guid, AdditionalInfo) In itemsWithPreviousSource

            ' Items being inserted are recorded here so that they are not treated as chain anchors
            ' later.
            hashsetOfKeywordGuidsNeedToConsiderThemAsPotentialParents.Add(itemAndInfo.Key)

            'if there is a replacement, for a parent, swap to that
            Dim previousSourceKeywordID = itemAndInfo.Value.PreviousSourceKeywordID
            ' Example: items A and B both follow P. Processing A records P to A. For B, P is
            ' already taken, so the walk moves on to A, which is free, and A to B is recorded,
            ' giving the chain P, A, B.
            While dictionaryOfExistingKeywordIdsToTheirReplacements.ContainsKey(previousSourceKeywordID)
                Dim replacementParent = itemsWithPreviousSource.FirstOrDefault(Function(f) f.Value.PreviousSourceKeywordID = dictionaryOfExistingKeywordIdsToTheirReplacements(previousSourceKeywordID))
                If replacementParent.Value IsNot Nothing Then
                    itemAndInfo = New KeyValuePair(Of Guid, AdditionalInfo)(itemAndInfo.Key, replacementParent.Value)
                End If
                previousSourceKeywordID = dictionaryOfExistingKeywordIdsToTheirReplacements(previousSourceKeywordID)
            End While

            ' previousSourceKeywordID is now the free end of its chain, so this key is not yet in
            ' the dictionary and Add cannot collide.
            dictionaryOfExistingKeywordIdsToTheirReplacements.Add(previousSourceKeywordID, itemAndInfo.Key)
        Next

        'We are going from level 1, therefore we should be looking for top level components first
        Dim potentialParents = itemsWithPreviousSource.OrderBy(Function(f) f.Value.PreviousKeywordSortOrder).Select(Function(f) f.Value.PreviousSourceKeywordID).ToArray.Where(
            Function(idParent)
                ' Chain anchors are predecessors that are existing keywords rather than items
                ' being inserted, taken in the items' previous sort order so that top-level
                ' anchors are handled first.
                Return Not (hashsetOfKeywordGuidsNeedToConsiderThemAsPotentialParents.Contains(idParent))
            End Function).ToList()

        ' Each chain is walked from its anchor, emitting pairs in order so that a child's parent
        ' has already been placed when the child is moved; for the P, A, B example the output is
        ' (A, P) then (B, A).
        For Each parentKeywordId As Guid In potentialParents
            Dim keywordIdAtVoDLevel As Guid

            While True
                keywordIdAtVoDLevel = dictionaryOfExistingKeywordIdsToTheirReplacements(parentKeywordId)
                Dim changedEdge As New KeyValuePair(Of Guid, Guid)(keywordIdAtVoDLevel, parentKeywordId)
                insertListChildAndDirectParent.Add(changedEdge)
                parentKeywordId = keywordIdAtVoDLevel

                If Not dictionaryOfExistingKeywordIdsToTheirReplacements.ContainsKey(parentKeywordId) Then
                    Exit While
                End If
            End While
        Next

        Return insertListChildAndDirectParent
    End Function

    ''' <summary>
    ''' For every Ent, including xEntity itself, this gathers the clause items that have an
    ''' UPDATE_CI_ADDED action, works out which keyword each followed, and moves them with
    ''' InsertKeywords. Items without an added action are never moved.
    ''' </summary>
    Public Shared Sub AdjustSortOrderInXMLForValidate(ByRef xEntity As XElement, ByVal validateActions As List(Of ValidateAction))

        Try
            Dim clauseItemIdAndAddInfo = New Dictionary(Of Guid, AdditionalInfo)

            For Each xPr As XElement In xEntity.DescendantsAndSelf("Ent")
                ' The map is reused for each Ent, so only the items of the current Ent are ordered
                ' together.
                clauseItemIdAndAddInfo.Clear()

                For Each xchild As XElement In xPr.Descendants("Pr")
                    If xchild.Elements("id").FirstOrDefault IsNot Nothing Then

                        Dim clauseItemId = Guid.Parse(xchild.Elements("id").Value)
                        Dim associatedInsertUpdate = validateActions.Where(Function(action) action.ValidateGuidanceLink IsNot Nothing AndAlso action.ValidateGuidanceLink.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_ADDED AndAlso action.ItemID = clauseItemId).FirstOrDefault

                        If associatedInsertUpdate IsNot Nothing Then
                            Dim vaInfo As AdditionalInfo
                            ' The latest UPDATE_CI_MOVED action for the item, if any, supplies the
                            ' position data instead of the original add, so a later move overrides
                            ' where the item was first added.
                            Dim updateToConsider = validateActions.Where(Function(action) action.ValidateGuidanceLink IsNot Nothing AndAlso action.ValidateGuidanceLink.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_MOVED AndAlso action.ItemID = clauseItemId). _
                                            OrderByDescending(Function(action) action.DateLastModified).FirstOrDefault

                            vaInfo = Nothing

                            If updateToConsider IsNot Nothing Then
                                vaInfo = New AdditionalInfo(updateToConsider.AdditionalInfo)
                            Else
                                vaInfo = New AdditionalInfo(associatedInsertUpdate.AdditionalInfo)
                            End If

                            ' PreviousKeywordID is matched against a Pr's OfficeMasterID or
                            ' sourceKeywordID rather than its id, and is converted into the id of
                            ' the matching Pr in this Ent. The added item's own office-master
                            ' status decides which field is used, and when no Pr matches the
                            ' result is Nothing.
                            If vaInfo.PreviousKeywordID <> Nothing Then
                                'We have the id
                                'find the previous keyword inside here
                                If KeywordIsOfficeMasterBased(xchild) Then
                                    'Found office master
                                    vaInfo.SetPreviousSourceKeywordID(xPr.Descendants("Pr").Where(Function(x) x.Elements("OfficeMasterID").Value = vaInfo.PreviousKeywordID.ToString).Select(Function(x) x.Elements("id").Value).FirstOrDefault)
                                Else
                                    vaInfo.SetPreviousSourceKeywordID(xPr.Descendants("Pr").Where(Function(x) x.Elements("sourceKeywordID").Value = vaInfo.PreviousKeywordID.ToString).Select(Function(x) x.Elements("id").Value).FirstOrDefault)
                                End If
                            End If

                            ' Every item with an added action is recorded; GetOrderedInserts keeps
                            ' only those that have a PreviousSourceKeywordID.
                            clauseItemIdAndAddInfo.Add(clauseItemId, vaInfo)
                        End If
                    End If
                Next

                Dim orderedInserts = GetOrderedInserts(clauseItemIdAndAddInfo)
                If orderedInserts.Any Then
                    ' InsertKeywords searches the whole xEntity, not just the current Ent, when it
                    ' locates Pr elements by id.
                    InsertKeywords(orderedInserts, xEntity)
                End If
            Next


        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Applies the (child, parent) pairs in order, moving each child Pr relative to its parent Pr
    ''' within xEntity and then setting its iscomp flag.
    ''' </summary>
    Private Shared Sub InsertKeywords(ByVal orderedInserts As IEnumerable(Of KeyValuePair(Of Guid, Guid)), ByVal xEntity As XElement)
        For Each kvp In orderedInserts
            Dim xPr = xEntity.Descendants("Pr").Where(Function(x) x.Elements("id").Value = kvp.Key.ToString).FirstOrDefault
            Dim xParentPr As XElement

            'If we have a guid Empty, then consider top level insert
            If kvp.Value = Guid.Empty Then
                'If it's top level, then we should NOT ADD IT INTERNALLY to a parent unless it is a fresh add.
                'Just push it to a new position after the previous entity.

                Dim xHrEbdy = xPr.Ancestors.Where(Function(x) x.Name.LocalName = "EBdy").FirstOrDefault
                ' A Guid.Empty parent means the item has no predecessor, so it moves to the start
                ' of its enclosing EBdy, or failing that its EbdyU. With neither ancestor it falls
                ' through to the normal parent lookup.
                If xHrEbdy IsNot Nothing Then
                    xPr.Remove()
                    xHrEbdy.AddFirst(xPr)
                    Continue For
                End If

                Dim xNumEbdy = xPr.Ancestors.Where(Function(x) x.Name.LocalName = "EbdyU").FirstOrDefault
                If xNumEbdy IsNot Nothing Then
                    xPr.Remove()
                    xNumEbdy.AddFirst(xPr)
                    Continue For
                End If
            End If

            xParentPr = xEntity.Descendants("Pr").Where(Function(x) x.Elements("id").Value = kvp.Value.ToString).FirstOrDefault

            ' A child or parent that cannot be found by id is skipped, so the remaining inserts
            ' still apply.
            If xPr Is Nothing Or xParentPr Is Nothing Then
                'This keyword may not have been set up correctly on the clause... let this one go.
                Continue For
            End If

            ' Depth is the number of Pr elements from the root down to and including the node; it
            ' must be measured before Remove detaches the child.
            Dim xPrsAndDeleted As Integer = xPr.AncestorsAndSelf.Where(Function(x) x.Name.LocalName = "Pr").Count
            Dim xPrsAndDeletedParent As Integer = xParentPr.AncestorsAndSelf.Where(Function(x) x.Name.LocalName = "Pr").Count

            xPr.Remove()

            ' Equal depth: the child becomes the next sibling after its parent, so two depth-2
            ' items end up adjacent.
            If xPrsAndDeleted = xPrsAndDeletedParent Then
                'Previous change put the parent keyword at the same level
                xParentPr.AddAfterSelf(xPr)

            ElseIf xPrsAndDeleted > xPrsAndDeletedParent Then
                'Previous change put the keyword one level deeper than the parent
                'so need to find the PrV folder to add this into.

                'Look for a PrV directly underneath the parent
                Dim xPrVDescendant = xParentPr.Elements("PrV").FirstOrDefault

                ' Deeper child: it becomes the first entry in the parent's PrV list, which is
                ' created when the parent has none.
                If xPrVDescendant IsNot Nothing Then
                    xPrVDescendant.AddFirst(xPr)
                Else
                    Dim xPrV As XElement = New XElement("PrV")
                    xPrV.AddFirst(xPr)
                    xParentPr.Add(xPrV)
                End If

            ElseIf xPrsAndDeleted < xPrsAndDeletedParent Then
                'Previous change put the keyword at a level shallower than the parent keyword
                If xPrsAndDeleted = 1 And xPrsAndDeletedParent = 3 Then
                    ' Ancestors lists the nearest Pr first, so LastOrDefault is the outermost one.
                    ' A depth-1 child with a depth-3 parent goes after that outermost ancestor; in
                    ' other shallower cases the child goes after the parent's nearest Pr ancestor,
                    ' for example a depth-1 child with a depth-2 parent lands after the depth-1
                    ' container.
                    xParentPr = xParentPr.Ancestors("Pr").LastOrDefault

                Else
                    xParentPr = xParentPr.Ancestors("Pr").FirstOrDefault
                End If
                If xParentPr IsNot Nothing Then xParentPr.AddAfterSelf(xPr)
            End If

            ' iscomp is set from whether the moved item contains nested Pr elements; top-level
            ' moves leave it as it was because they skip this step.
            If xPr.Descendants("Pr").Any Then
                xPr.@iscomp = "true"
            Else
                xPr.@iscomp = "false"
            End If

        Next

    End Sub


    ''' <summary>
    ''' True only when OfficeMasterID holds a non-empty GUID that differs from the keyword's own id;
    ''' a missing element, empty text or Guid.Empty gives False. OrElse stops before Guid.Parse on
    ''' empty text, but non-empty text that is not a GUID throws.
    ''' </summary>
    Private Shared Function KeywordIsOfficeMasterBased(xKeyword As XElement) As Boolean
        If xKeyword Is Nothing Then
            Return False
        End If

        Return Not (String.IsNullOrEmpty(xKeyword.Elements("OfficeMasterID").Value) OrElse Guid.Parse(xKeyword.Elements("OfficeMasterID").Value) = Guid.Empty OrElse xKeyword.Elements("OfficeMasterID").Value = xKeyword.Elements("id").Value)
    End Function

    ''' <summary>
    ''' There will be new clauses that may not be visible on the worksection xml due to there being no validate action raised against them.
    ''' This is because the addition was raised against a parent object.
    ''' 
    ''' We therefore need to root out new entities that have been added into the current worksection pending the next release.
    ''' </summary>
    ''' <param name="xWorksectionXML"></param>
    ''' <param name="lstPendingAddedClauses"></param>
    Public Shared Sub AddValidatePendingAddedClauseXML(ByRef xWorksectionXML As XDocument, lstPendingAddedClauses As List(Of ValidateAddedClauseWrapper))

        Try
            ' Nothing for either argument makes the call do nothing.
            If lstPendingAddedClauses Is Nothing Or xWorksectionXML Is Nothing Then
                Return
            End If


            ' Each clause is placed before the first Ent, in document order, whose number sorts
            ' after it, so the result is in number order only if the existing Ents already are.
            For Each addedClause In lstPendingAddedClauses
                Dim addedNum As Integer = 0
                Dim addedSuffix As String = ""

                ' The fourth underscore-separated part of Notation holds the clause number and
                ' suffix, so Notation needs at least four parts.
                ExtractNumberAndSuffixFromFullNumber(addedClause.Notation.Split("_"c)(3), addedNum, addedSuffix)
                Dim closestSortOrder As XElement = Nothing

                For Each xEnt As XElement In xWorksectionXML.Descendants("Ent")
                    Dim newNum As Integer = 0
                    Dim newSuffix As String = ""

                    ExtractNumberAndSuffixFromFullNumber(xEnt.Elements("PInf").Elements("ClsNum").Value, newNum, newSuffix)

                    ' With a suffix, an Ent with the same number and a later suffix also counts as
                    ' after it; suffixes compare as strings. For example, 12b checked against 12,
                    ' 12a, 12c, 13 stops at 12c, because neither the empty suffix nor a is greater
                    ' than b. Without a suffix only a larger number counts, so 12 goes after any
                    ' 12a or 12b.
                    If Not String.IsNullOrEmpty(addedSuffix) Then
                        If newNum = addedNum Then
                            If newSuffix > addedSuffix Then
                                closestSortOrder = xEnt
                                Exit For
                            End If
                        ElseIf newNum > addedNum Then
                            closestSortOrder = xEnt
                            Exit For
                        End If
                    ElseIf newNum > addedNum Then
                        closestSortOrder = xEnt
                        Exit For
                    End If
                Next

                ' With no later Ent the clause is appended after the last Ent; Last throws if the
                ' document has no Ent at all.
                If closestSortOrder IsNot Nothing Then
                    closestSortOrder.AddBeforeSelf(BuildPendingAddedXML(addedClause))
                Else
                    'Significant number not found, so add to the end
                    xWorksectionXML.Descendants("Ent").Last.AddAfterSelf(BuildPendingAddedXML(addedClause))
                End If
            Next

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Takes a string of a number followed by it's suffix.
    ''' </summary>
    ''' <param name="strNumberAndSuffix">The number and suffix string e.g. 1ba</param>
    ''' <param name="intNumber"></param>
    ''' <param name="strSuffix"></param>
    Private Shared Sub ExtractNumberAndSuffixFromFullNumber(strNumberAndSuffix As String, ByRef intNumber As Integer, ByRef strSuffix As String)
        Try
            ' The number group takes one to ten digits starting at the first digit found, and the
            ' suffix takes the rest of the line, lowercased; for example 12B gives 12 and b.
            ' Characters before the first digit are ignored, and a string with no digits produces
            ' no match and leaves both outputs as the caller set them.
            Dim pattern = "(?<number>[0-9][0-9]{0,9})(?<suffix>.*)"

            Dim expression As Regex = New Regex(pattern)

            For Each objMatch As Match In expression.Matches(strNumberAndSuffix)

                Dim matchGroup = objMatch.Groups

                ' Ten digits can exceed the Integer range, in which case CInt throws an
                ' OverflowException that is rethrown to the caller.
                intNumber = CInt(matchGroup("number").ToString())
                strSuffix = matchGroup("suffix").ToString().ToLower
            Next

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Builds a skeleton Ent for a pending added clause, with placement fields derived from its
    ''' Notation and a ValidateActions block marked pendingAdd.
    ''' </summary>
    Private Shared Function BuildPendingAddedXML(objAddedClause As ValidateAddedClauseWrapper) As XElement
        Dim intNum As Integer = 0 ' number without suffix
        Dim strSuffix As String = "" 'suffix

        ' Notation must split into at least four underscore-separated parts; with fewer, the
        ' indexing below throws.
        Dim arrClsNum() As String = objAddedClause.Notation.Split("_"c)

        'Need to extract integer from number string 
        ExtractNumberAndSuffixFromFullNumber(arrClsNum(3), intNum, strSuffix)

        ' CawsNot keeps the suffix while prelimCawsNot uses the bare number; for example, parts
        ' X1, X2, X3, 5b give X1-X2-X3/5b and X1-X2-X3/5.
        Dim strNot As String = arrClsNum(0) & "-" & arrClsNum(1) & "-" & arrClsNum(2) & "/" & arrClsNum(3)
        Dim strCawsNot As String = arrClsNum(0) & "-" & arrClsNum(1) & "-" & arrClsNum(2) & "/" & intNum

        ' The source decides both the message and whether the clause's SourceID is written to
        ' SourceID or to OfficeMasterID; the other element is left empty.
        Dim bIsOfficeMaster As Boolean = objAddedClause.Source = ValidateResultWrapper.SourceType.OfficeMaster
        Dim strPendingAddedMessageText As String = ""

        If bIsOfficeMaster Then
            strPendingAddedMessageText = "This clause has been included in your Office Master."
        Else
            strPendingAddedMessageText = "This clause has been included in the QUAVOVEX."
        End If

        ' The ValidateActions block holds only a heading and text with no MinimisedActions, so
        ' code looking for Action elements finds none for these clauses; the pendingAdd attribute
        ' marks them instead.
        BuildPendingAddedXML = New XElement("Ent",
            New XElement("PInf",
                New XElement("Tpe", "CLAUSE"),
                New XElement("ClsG", arrClsNum(0)),
                New XElement("ClsSG", arrClsNum(1)),
                New XElement("ClsWS", arrClsNum(2)),
                New XElement("ClsNum", arrClsNum(3)),
                New XElement("ClsSuf"),
                New XElement("Ttl", objAddedClause.Title)),
            New XElement("Not", objAddedClause.Notation),
            New XElement("CawsNot", strNot),
            New XElement("GncID", objAddedClause.Notation),
            New XElement("ID", objAddedClause.SourceID),
            New XElement("PrimaryClassificationItemID", ""),
            New XElement("serviceLevel", "0"),
            New XElement("type", "8"),
            New XElement("isClassificationVisible", "true"),
            New XElement("quavovexPlusID"),
            New XElement("title", "Access"),
            New XElement("bodyXML"),
            New XElement("identifierTextValue"),
            New XElement("ifcEntityID"),
            New XElement("ifcGUID"),
            New XElement("ifcIdentifierName"),
            New XElement("ifcIdentifierValue"),
            New XElement("isPersisted", "true"),
            New XElement("guidanceID", objAddedClause.Notation),
            New XElement("costGuidanceID"),
            New XElement("lastModifiedQUAVOVEXAuthorID", ""),
            New XElement("lastModifiedQUAVOVEXEditorID", ""),
            New XElement("lastModifiedDate", Date.Now),
            New XElement("createdUserID"),
            New XElement("lastModifiedUserID"),
            New XElement("bodyLastModifiedDate", ""),
            New XElement("createdDate", Date.Now),
            New XElement("checkedOutUserId"),
            New XElement("checkedOutTime", ""),
            New XElement("checkedOutMachine"),
            New XElement("checkedOutLockCount"),
            New XElement("quavovexPublicationLabel"),
            New XElement("previousClauseID", ""),
            New XElement("linkedClauseID", ""),
            New XElement("annotationText"),
            New XElement("sortOrder", ""),
            New XElement("status", "0"),
            New XElement("hasComments", "false"),
            New XElement("type", "8"),
            New XElement("isExcluded", "false"),
            New XElement("isParked", "false"),
            New XElement("isVisible", "true"),
            New XElement("isHeading", "false"),
            New XElement("isUserClause", "false"),
            New XElement("SourceID", If(bIsOfficeMaster = False, objAddedClause.SourceID.ToString, "")),
            New XElement("OfficeMasterID", If(bIsOfficeMaster, objAddedClause.SourceID.ToString, "")),
            New XElement("Schedule", New XAttribute("isSchedule", "false"), New XAttribute("schedID", "")),
            New XElement("prelimCawsNot", strCawsNot),
            New XElement("prelimCawsNum", intNum),
            New XElement("alternativeNum"),
            New XElement("EBdyU"),
            New XElement("EBdy"),
            New XElement("ValidateActions", New XAttribute("pendingAdd", "true"),
                New XElement("TextSummaryHeading", "New clause"),
                New XElement("TextSummary", strPendingAddedMessageText)
            )
        )

    End Function

    ''' <summary>
    ''' Returns list of outstanding validate actions for a given system entity
    ''' </summary>
    ''' <param name="objSpecification"></param>
    ''' <param name="lstSystemEntities"></param>
    ''' <returns></returns>
    Public Shared Function GetOutstandingValidateActionsForSystemEntities(ByVal objSpecification As Specification, ByVal lstSystemEntities As List(Of SystemEntity)) As List(Of ValidateAction)
        Try
            ' System entities are cast to Entity and passed to the general overload.
            Return GetOutstandingValidateActionsForEntities(objSpecification, lstSystemEntities.Select(Function(s) DirectCast(s, Entity)).ToList())

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Get Validate Actions across entire list of clauses and all keywords inside those clauses
    ''' </summary>
    ''' <param name="spec">Specification From which to look for clauses</param>
    ''' <param name="clauses">clauses or opening headings which need their keywords</param>
    ''' <returns></returns>
    Public Shared Function GetOutstandingValidateActionsForEntities(ByVal spec As Specification, ByVal clauses As List(Of Entity)) As List(Of ValidateAction)
        Try
            'Gets the ids of all entities and keywords inside those entities for which we wish to gather validate actions
            Dim parameters As List(Of Guid) = clauses.Select(Function(f) f.EntityID).Concat(clauses.SelectMany(Function(f) f.GetAllKeywords.Select(Function(ci) ci.KeywordID))).ToList

            ' Entity IDs come first, followed by every keyword ID of every entity, all in one list
            ' passed to the specification's lookup.
            Return spec.GetOutstandingValidateActions(parameters)
        Catch ex As Exception
            Throw
        End Try

    End Function


End Class
