Imports System.Data.SqlTypes
Imports System.IO.Compression
Imports System.Xml
Imports JalriVik.Search
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Imports System.Data
Imports Microsoft.VisualBasic
Imports JalriVik.Insights
Imports QUAVOVEXLogging
Imports DorvaBex.Factories

Partial Public Class Specification
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable

#Region "Methods"


    ''' <summary>
    ''' Gets a specification entity based on its CAWS notation.
    ''' </summary>
    ''' <param name="strCawsNotation">The entity's CAWS notation.</param>
    ''' <param name="strSuffix">The entities suffix.</param>
    Public Function GetEntityByCawsNotation(ByVal strCawsNotation As String, ByVal strSuffix As String) As Entity
        Try
            ' VB string equality treats Nothing as equal to "", so a Nothing suffix also looks up
            ' the plain notation. Otherwise the key is notation, underscore and suffix, so "X" and
            ' "2" give "X_2".
            If strSuffix = "" Then
                Return Me.GetEntityByCawsNotation(strCawsNotation)
            Else
                Return Me.GetEntityByCawsNotation(strCawsNotation & "_" & strSuffix)
            End If
        Catch ex As Exception
            ' Failures, including those of the single-argument overload, are rewrapped in
            ' DorvaBexException.
            Throw New DorvaBexException("Could not get entity by CAWS notation", ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets the entities by caws notation.
    ''' </summary>
    ''' <param name="strCawsNotation"></param>
    ''' <returns></returns>
    Public Function GetEntitiesByCawsNotation(ByVal strCawsNotation As String) As List(Of Entity)
        GetEntitiesByCawsNotation = Nothing
        Dim returnList As List(Of Entity) = Nothing

        ' Cache matching ignores case, and a Nothing notation throws and is rewrapped. Only the
        ' cached entities are sorted. Union keeps that order, then appends repository entities
        ' that are not already present by Entity equality. The exclusion filter then drops
        ' excluded entities from both sources.
        Try
            'Code to return phrase from cache
            returnList = ParentSpec.CacheAccessor.Read(Of Entity).Where(Function(e) e.CawsNotation.ToUpper = strCawsNotation.ToUpper).ToList

            'code to sort entities in natural order
            returnList = returnList.OrderBy(Function(x) x.PrimaryClassificationItem.Notation).ToList

            'Code to query the database
            Using cnn As IDbConnection = ConnectionFactory.GetIDBConnection(URL)

                'open connection
                cnn.Open()

                'create repository based on the entity.
                Using repo As New EntityRepository(Me, cnn)

                    'combine lists
                    returnList = returnList.Union(repo.GetByNotations({strCawsNotation})).Where(Function(entity) entity.IsExcluded = False).ToList

                End Using

                'close the connection
                cnn.Close()

            End Using

            ' On success the result is never Nothing; when nothing matches, the list is empty.
            Return returnList
        Catch ex As Exception
            Throw New DorvaBexException("Could not get entity by CAWS notation", ex)
        End Try
    End Function

    ''' <summary>
    '''  Gets the entities by part match caws notation
    ''' </summary>
    ''' <param name="strCawsNotation"></param>
    ''' <returns></returns>
    Public Function GetEntitiesByPartialMatchCawsNotation(ByVal strCawsNotation As String) As List(Of Entity)
        GetEntitiesByPartialMatchCawsNotation = Nothing
        Dim returnList As List(Of Entity) = Nothing

        ' The merge works as in GetEntitiesByCawsNotation, but cache matching is a
        ' case-insensitive substring test, so an empty notation matches every cached entity.
        Try
            'Code to return phrase from cache
            returnList = ParentSpec.CacheAccessor.Read(Of Entity).Where(Function(e) e.CawsNotation.ToUpper.Contains(strCawsNotation.ToUpper)).ToList

            'code to sort entities in natural order
            returnList = returnList.OrderBy(Function(x) x.PrimaryClassificationItem.Notation).ToList

            'Code to query the database
            Using cnn As IDbConnection = ConnectionFactory.GetIDBConnection(URL)

                'open connection
                cnn.Open()

                'create repository based on the entity.
                Using repo As New EntityRepository(Me, cnn)

                    'combine lists
                    returnList = returnList.Union(repo.GetByNotation(strCawsNotation)).Where(Function(entity) entity.IsExcluded = False).ToList

                End Using

                'close the connection
                cnn.Close()

            End Using

            Return returnList
        Catch ex As Exception
            Throw New DorvaBexException("Could not get entity by CAWS notation", ex)
        End Try
    End Function

    ''' <summary>
    '''  Gets the entities by its primary classification item notation
    ''' </summary>
    ''' <param name="notation"></param>
    ''' <returns></returns>
    Public Function GetEntitiesByClassificationItemNotation(ByVal notation As String) As List(Of Entity)
        ' This is an exact, case-sensitive match against the cache only, with no database lookup
        ' and no exclusion filter, unlike the CAWS lookups.
        Return CacheAccessor.Read(Of Entity).Where(Function(e) e.PrimaryClassificationItem.Notation = notation).OrderBy(Function(e) e.PrimaryClassificationItem.Notation).ToList
    End Function

    ''' <summary>
    ''' Gets the sections, parts, chapters, divisions by classfication item notation.
    ''' </summary>
    ''' <param name="notation">The notation.</param>
    ''' <returns></returns>
    Public Function GetSectionsByClassficationItemNotation(ByVal notation As String) As List(Of ClassificationItem)
        ' This is an exact, case-sensitive match against the cached classification items only,
        ' with no exclusion filter.
        Return CacheAccessor.Read(Of ClassificationItem).Where(Function(ci) ci.Notation = notation).OrderBy(Function(ci) ci.Notation).ToList

    End Function

    ''' <summary>
    ''' Returns True if there are any clauses in the specified classification item.
    ''' Used when checking if a job can be generated.
    ''' It is assumed that if there were no Section for the job, GetEntitiesByCawsNotation would throw an error.
    ''' </summary>
    ''' <param name="strCawsNotation"></param>
    ''' <returns></returns>
    Public Function AnyClausesInJob(ByVal strCawsNotation As String) As Boolean
        Dim boolHasClauses As Boolean = False
        Dim jobEntities As List(Of Entity) = Nothing

        'Get the entities of the job sorted by CAWS order
        jobEntities = Me.GetEntitiesByCawsNotation(strCawsNotation)

        'Work out if there's a clause.
        For Each jobEntity As Entity In jobEntities
            ' An empty list gives False. Errors from the lookup are not caught here and reach the
            ' caller as DorvaBexException.
            If jobEntity.Excluded = False Then

                boolHasClauses = True

                Exit For

            End If
        Next

        Return boolHasClauses

    End Function

    ''' <summary>
    ''' Gets the number of systems in this specification.
    ''' </summary>
    ''' <returns>Number of systems in this specification</returns>
    Public Function GetSystemCount() As Integer

        Dim intCount As Integer = 0

        Try
            intCount = CacheAccessor.Read(Of SystemEntity).Where(Function(objSystem) objSystem.Excluded = False).Count()
        Catch ex As Exception
            ' Any failure is logged and 0 is returned, so a caller cannot tell an error from a
            ' specification with no systems.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

        Return intCount

    End Function


    ''' <summary>
    ''' Gets the number of spec sections
    ''' </summary>
    ''' <returns>System.Int32.</returns>
    Public Function GetWorkSectionCount() As Integer

        Dim intCount As Integer = 0

        Try

            ' The parentheses make the exclusion and length tests apply to all three types, since
            ' AndAlso binds tighter than Or. Only items whose notation is exactly 8 characters
            ' long are counted.
            intCount = CacheAccessor.Read(Of ClassificationItem).Where(Function(ci) _
                                                                                       ci.Excluded = False _
                                                                                       AndAlso (ci.Type = ClassificationItem.ClassificationItemType.PrelimContractSpecific _
                                                                                       Or ci.Type = ClassificationItem.ClassificationItemType.PrelimContractCommon _
                                                                                       Or ci.Type = ClassificationItem.ClassificationItemType.WorkSection) _
                                                                                       AndAlso ci.Notation.Length = 8).Count()
        Catch ex As Exception
            ' Any failure is logged and 0 is returned, so a caller cannot tell an error from an
            ' empty specification.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
        End Try

        Return intCount

    End Function

    ''' <summary>
    ''' Adds the range of keyword to entity links.
    ''' </summary>
    ''' <param name="objLinks">The object links.</param>
    ''' <param name="bUpdateEntityLockCount">if set to <c>true</c> [b update entity lock count].</param>
    ''' <param name="objCurrentSystemOrPrelimID">The object current system ID.</param>
    Public Sub AddRangeOfKeywordToEntityLinks(ByVal objLinks() As KeywordLinkInfo, ByVal bUpdateEntityLockCount As Boolean, ByVal objCurrentSystemOrPrelimID As Guid)

        Dim entitiesForCheckout As New List(Of Entity)
        Dim idx As Integer = 0
        ' Entities to check out are only collected here; checkout runs once after the loop for all
        ' of them together, and is called even when the list is empty.
        For Each objLink As KeywordLinkInfo In objLinks
            objLink.SortOrder = objLinks(idx).SortOrder

            'Adds the child entity to entitiesForCheckout if the link is being created against a system.
            'Checkout the system-entity link later,
            'once the spec is refreshed with the system.
            If Not objCurrentSystemOrPrelimID.Equals(Guid.Empty) AndAlso Not CacheAccessor.Read(Of EntityParentSystemLinkInfo)().Where(Function(epsl) epsl.EntityID = objLink.ChildEntityID AndAlso epsl.SystemID = objCurrentSystemOrPrelimID).Any Then
                ' An entity is collected only when a system or prelim ID is given and the entity
                ' has no link to that system yet, so already linked entities are not checked out
                ' again.
                entitiesForCheckout.Add(objLink.ChildEntity)
            End If

            'Compute sort order for keyword link
            Dim intMaxSortOrder As Integer? = objLink.ParentKeyword.GetChildEntityLinks().Max(Function(l As KeywordLinkInfo) l.SortOrder)
            ' Max over nullable values returns Nothing when the keyword has no child links yet, so
            ' the first link gets sort order 1. For example, existing sort orders 1, 2 and 5 give
            ' the new link 6.
            If Not intMaxSortOrder.HasValue Then intMaxSortOrder = 0

            'next increment sort order
            objLink.SortOrder = intMaxSortOrder + 1

        Next

        'checkout entities if added to a system.
        Entity.CheckoutEntities(entitiesForCheckout, Me)

    End Sub
#End Region

#Region "Object Overrides"

    ''' <summary>
    ''' Determines whether the specified object is equal to the current specification.
    ''' </summary>
    ''' <param name="obj">The object to compare to the current specification.</param>
    ''' <returns>
    '''   <c>true</c> if the current object is equal to the <paramref name="obj" />
    '''   parameter; otherwise, <c>false</c>.
    ''' </returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        ' Instances of a different runtime type, subclasses included, fall back to the base class
        ' comparison.
        If obj.GetType IsNot Me.GetType Then Return MyBase.Equals(obj)

        Dim other As Specification = DirectCast(obj, Specification)
        ' Equal only when both ID and URL match. The URL comparison is ordinal and case-sensitive,
        ' and two Nothing URLs count as equal.
        Return Object.Equals(ID, other.ID) And String.Equals(URL, other.URL)

    End Function

    ''' <summary>
    ''' Serves as a hash function for a particular type.
    ''' </summary>
    ''' <returns>
    ''' A hash code for the current <see cref="T:System.Object" />.
    ''' </returns>
    Public Overrides Function GetHashCode() As Integer
        ' The hash combines the same two fields that Equals compares, so equal specifications hash
        ' alike. URL must not be Nothing here, or GetHashCode throws.
        Return ID.GetHashCode() Xor URL.GetHashCode
    End Function
#End Region

#Region "Properties - QUAVOVEXSpecObject overrides"
    ''' <summary>
    ''' QUAVOVEXSpecObject entity's hash key.  Key is Type name followed by ID.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' The key text is the runtime type name, a pipe and the ID. String.GetHashCode is not
            ' guaranteed stable across processes or framework versions, and distinct keys can
            ' collide, so the value suits in-memory lookup only.
            Dim uk As String = Me.GetType().Name & "|" & Me.ID.ToString
            Return uk.GetHashCode
        End Get
    End Property
#End Region

#Region "Validate related methods"

    ''' <summary>
    ''' Gets a dictionary of guidance IDs by corresponding source IDs for a specified clause.
    ''' Denotes if renumbered.
    ''' </summary>
    ''' <param name="clauseId">The source item ID to be filtered</param>
    ''' <param name="isRenumbered">True if renumbered or reclassfied new</param>
    ''' <returns>Function returns <c>True</c> if the record is renumbered.</returns>
    Public Function GetValidateGuidanceIdsBySourceId(clauseId As Guid, ByRef isRenumbered As Boolean) As Dictionary(Of Guid, IEnumerable(Of Guid))
        Try
            Dim actionTypeFilterArgs As ValidateUtil.ActionType()
            Dim idsBySourceId As Dictionary(Of Guid, IEnumerable(Of Guid))

            Dim validateGuidancesForClause As List(Of ValidateGuidance) = CacheAccessor.Read(Of ValidateAction)().
                Where(Function(va) va.ItemID = clauseId).
                Select(Function(va) va.ValidateGuidanceLink).
                ToList

            actionTypeFilterArgs = New ValidateUtil.ActionType() {ValidateUtil.ActionType.UPDATE_CLS_RENUMBERED,
                                                                  ValidateUtil.ActionType.UPDATE_CLS_RECLASSIFIED_NEW}

            ' isRenumbered is True if any guidance for the clause is a renumbering or a
            ' reclassification as new. It is assigned before the dictionary is built.
            isRenumbered = validateGuidancesForClause.Any(Function(vg) vg.ValidateFlagType = actionTypeFilterArgs(0) OrElse
                                                              vg.ValidateFlagType = actionTypeFilterArgs(1))

            ' Each source item maps to its distinct guidance IDs. Distinct is deferred, so it runs
            ' each time a value is enumerated. A clause with no actions gives an empty dictionary
            ' and isRenumbered False.
            idsBySourceId = validateGuidancesForClause.GroupBy(Function(vg) vg.SourceItemID).ToDictionary(Function(g) g.Key, Function(g) (From vg In g Select vg.ValidateGuidanceID).Distinct)
            Return idsBySourceId

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Updates Cache with Validate
    ''' </summary>
    Public Sub UpdateCacheWithValidate()

        'Set up connection and crete repository
        Using cn As IDbConnection = ConnectionFactory.GetIDBConnection(URL)

            'Open connection to db
            cn.Open()

            'Execute method on the Access referencing writable cache
            Me.CacheAccessor.UpdateCacheWithValidate(cn)

            'Close connection to db
            cn.Close()

        End Using

    End Sub

    ''' <summary>
    ''' Function to get latest status received date for given service
    ''' </summary>
    ''' <param name="strServerID"></param>
    ''' <returns></returns>
    Public Function GetLastSuccessfulPollDate(strServerID As String) As DateTime

        Try
            ' No ordering is applied, so the first matching polling record in cache order supplies
            ' the date.
            Dim dateLastSuccess As DateTime? = CacheAccessor.Read(Of ValidatePolling) _
                                                              .Where(Function(vp) vp.ServerID = strServerID) _
                                                              .Select(Function(vp) vp.StartDate).FirstOrDefault()
            ' A missing record and a MinValue start date both fall back to DateCreated, so
            ' DateCreated is returned whenever no real poll date is stored.
            If Not dateLastSuccess.HasValue Then
                'no last success record so set to date spec was created is earlier than baseline created date.
                dateLastSuccess = DateCreated
            Else
                'No record of updating but record exists, presumably from checkin/out intervening hence set to date spec was created is earlier than baseline created date.
                If dateLastSuccess = DateTime.MinValue Then
                    dateLastSuccess = DateCreated
                End If
            End If

            'return last success date
            Return dateLastSuccess.GetValueOrDefault()

        Catch ex As Exception
            'nothing at the moment
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Checks the spec for any outstanding action.
    ''' </summary>
    ''' <param name="enmSourceType">Sets which source item you want to exclude from the search.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks>
    ''' If you objSpec both System and SystemSection specs, it may be possible that one has VA.
    ''' This method can be used to check whether there are VA to be actioned in the spec covering
    ''' different source(s).
    ''' </remarks>
    Public Function HasOutstandingValidateActions(Optional enmSourceType As OutstandingValidateSummary.SourceType = OutstandingValidateSummary.SourceType.NotSet) As Boolean

        'Always exclude incomplete action from the record.
        Dim strIncomplete As Guid = GetIncompleteValidatePollingIDOrEmpty()

        'If enumSourceType set set to not set, ignore type when checking.
        If enmSourceType = OutstandingValidateSummary.SourceType.NotSet Then
            Return CacheAccessor.Read(Of ValidateAction).Where(Function(va) va.ActionStatus = ValidateAction.OutStandingStatus AndAlso va.ValidatePollingID <> strIncomplete).Any

        Else
            'Otherwise include or exclude based on the source type
            Dim intSourceType As Integer = Convert.ToInt32(enmSourceType)
            Return CacheAccessor.Read(Of ValidateAction).Where(Function(va) va.ActionStatus = ValidateAction.OutStandingStatus AndAlso va.ValidatePollingID <> strIncomplete AndAlso va.SourceType = intSourceType).Any

        End If

    End Function

    ''' <summary>
    ''' Checks whether validate actions need to be done for the given System/systemsection/prelim.
    ''' </summary>
    ''' <param name="objSystemID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SystemHasOutstandingValidateActions(objSystemID As Guid) As Boolean
        'Always exclude incomplete action from the record.
        Dim strIncomplete As Guid = GetIncompleteValidatePollingIDOrEmpty()

        ' ParentSystemOrPrelimID is nullable, and an action with no parent compares as Nothing, so
        ' it is never matched.
        Return CacheAccessor.Read(Of ValidateAction).Where(Function(va) va.ParentSystemOrPrelimID = objSystemID AndAlso va.ValidatePollingID <> strIncomplete).Any

    End Function

    ''' <summary>
    ''' Gets the system or prelim IDs with outstanding validate actions.
    ''' </summary>
    ''' <returns>System.Collections.Generic.List(System.Guid).</returns>
    Public Function GetSystemOrPrelimIDsWithOutstandingValidateActions() As List(Of Guid)
        'Always exclude incomplete action from the record.
        Dim strIncomplete As Guid = GetIncompleteValidatePollingIDOrEmpty()

        ' Distinct runs before the filter, and both Nothing and Guid.Empty are dropped by it. For
        ' example, A, Nothing, A, Guid.Empty, B gives A and B.
        Return CacheAccessor.Read(Of ValidateAction).Where(Function(va) va.ValidatePollingID <> strIncomplete).Select(Function(a) a.ParentSystemOrPrelimID).Distinct().ToList.Where(Function(i) i.GetValueOrDefault <> Guid.Empty).Select(Function(i) i.GetValueOrDefault()).ToList

    End Function

    ''' <summary>
    ''' Checks whether validate actions need to be done for the given prelimworkSection.
    ''' When contracts are split this can be filtered to contracts in scope for job generation
    ''' </summary>
    ''' <param name="objPrelimWorksectionID"></param>
    ''' <param name="intCurrentContract"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PrelimWorksectionHasOutstandingValidateActions(objPrelimWorksectionID As Guid, Optional intCurrentContract As Integer = 0) As Boolean

        Dim bHasOutStandingValidateActions As Boolean = False
        'Always exclude incomplete action from the record.
        Dim strIncomplete As Guid = GetIncompleteValidatePollingIDOrEmpty()

        Try

            'simple case no contracts selected for job generation
            If intCurrentContract = 0 Then
                ' With no contract selected, every outstanding action counts, split-contract ones
                ' included.
                bHasOutStandingValidateActions = CacheAccessor.Read(Of ValidateAction).Where(Function(va) va.ParentSystemOrPrelimID = objPrelimWorksectionID AndAlso va.ValidatePollingID <> strIncomplete AndAlso va.ActionStatus = ValidateAction.OutStandingStatus AndAlso Not va.IsParked).Any
            Else
                'get all outstanding validate actions for prelim worksection
                Dim prelimValidateActions As List(Of ValidateAction) = CacheAccessor.Read(Of ValidateAction).Where(Function(va) va.ParentSystemOrPrelimID = objPrelimWorksectionID AndAlso va.ValidatePollingID <> strIncomplete AndAlso va.ActionStatus = ValidateAction.OutStandingStatus AndAlso Not va.IsParked).ToList
                'and check whether there are validate actions that should have been accepted. i.e. FFOC, Sub, Div or pricing items have been moved.
                For Each objValidateAction As ValidateAction In prelimValidateActions
                    ' Only split-contract responsibility changes are checked against the current
                    ' contract. Any other outstanding action for this prelim work section makes
                    ' the result True at once, whatever the contract.
                    If objValidateAction.ValidateGuidanceLink.ValidateFlagType = ValidateUtil.ActionType.SPLIT_CONTRACT_RESPONSIBILITY_CHANGE Then
                        'no xml so there is nothing to check for this action
                        If String.IsNullOrEmpty(objValidateAction.AdditionalInfo) Then
                            Continue For
                        End If
                        ' Malformed AdditionalInfo makes XElement.Parse throw, and the catch below
                        ' rethrows it, so one bad action fails the whole check.
                        Dim xmlAdditionalInfo As XElement = XElement.Parse(objValidateAction.AdditionalInfo)
                        'this for XML and should have Contracts element
                        If xmlAdditionalInfo.Elements("Contracts").FirstOrDefault IsNot Nothing Then
                            Dim intContractID As Integer = 0
                            'check that the action applies to contract included in the spec scope. i.e. added
                            For Each xmlElement As XElement In xmlAdditionalInfo.Elements("Contracts").Elements("Contract")
                                ' A contract value that is not an integer is skipped rather than
                                ' failing the check. AdditionalInfo needs a root element with a
                                ' Contracts child that holds Contract elements. For example,
                                ' Contract values 2 and 3 make the action count for contract 3 but
                                ' not for contract 4.
                                If Integer.TryParse(xmlElement.Value, intContractID) Then
                                    'check whether one of these 
                                    If intContractID = intCurrentContract Then
                                        bHasOutStandingValidateActions = True
                                        ' This leaves only the inner contract loop; the check
                                        ' below is what stops the outer loop.
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        'if relevent to current contract stop looking
                        If bHasOutStandingValidateActions Then
                            Exit For
                        End If
                    Else
                        bHasOutStandingValidateActions = True
                        Exit For
                    End If
                Next
            End If
            Return bHasOutStandingValidateActions

        Catch ex As Exception
            'nothing at the moment
            Throw

        End Try

    End Function

    ''' <summary>
    ''' Gets all outstanding validate actions (Ignore actions from the older run of VC).
    ''' </summary>
    ''' <returns>List of validate actions</returns>
    Public Function GetOutstandingValidateActions(Optional intFilterByServiceLevel As Integer = -1) As List(Of ValidateAction)
        'Always exclude incomplete action from the record.
        Dim strIncomplete As Guid = GetIncompleteValidatePollingIDOrEmpty()

        ' Retrieve active validate actions
        Dim validateActionList As List(Of ValidateAction) = CacheAccessor.Read(Of ValidateAction).Where(Function(va) va.ActionStatus = ValidateAction.OutStandingStatus AndAlso va.ValidatePollingID <> strIncomplete).ToList

        'filter by services level if specified 
        If intFilterByServiceLevel <> -1 Then
            ' -1 means no service level filter; any other value, 0 included, filters.
            validateActionList = FilterValidateActionsByServiceLevel(validateActionList, intFilterByServiceLevel)
        End If

        ' Return filtered list
        Return validateActionList

    End Function

    ''' <summary>
    ''' Gets outstanding validate actions for the specified items.
    ''' Used against systemsection and/or classification item ID from the spec.
    ''' </summary>
    ''' <param name="itemIds">Item list against which Validate Actions needs to be filtered.</param>
    ''' <returns>List of Validate Actions.</returns>
    Public Function GetOutstandingValidateActions(itemIds As List(Of Guid)) As List(Of ValidateAction)
        'Always exclude incomplete action from the record.
        Dim strIncomplete As Guid = GetIncompleteValidatePollingIDOrEmpty()

        ' Retrieve active validate actions filtered against specified item list
        Return CacheAccessor.Read(Of ValidateAction) _
                            .Where(Function(va) va.ValidatePollingID <> strIncomplete) _
                            .ToList.Where(Function(va) itemIds.Contains(va.ItemID)) _
                            .ToList

    End Function

    ''' <summary>
    ''' Gets all outstanding validate actions (Ignore actions from the older run of VC) by parentSystemID.
    ''' </summary>
    ''' <param name="parentSystemID"></param>
    ''' <returns>List of validate actions</returns>
    Public Function GetOutstandingValidateActions(parentSystemID As Guid) As List(Of ValidateAction)

        'Always exclude incomplete action from the record.
        Dim strIncomplete As Guid = GetIncompleteValidatePollingIDOrEmpty()
        ' Retrieve active validate actions
        Return CacheAccessor.Read(Of ValidateAction) _
                            .Where(Function(va) va.ParentSystemOrPrelimID = parentSystemID AndAlso va.ValidatePollingID <> strIncomplete) _
                            .ToList

    End Function

    ''' <summary>
    ''' Gets all the outstanding validate actions based on its ID.
    ''' </summary>
    ''' <param name="itemId">Filter validate actions based on this item ID.</param>
    ''' <param name="includeChildActions">Function will include validate actions linked to keywords, external documents and requirements when set to <c>true</c>.</param>
    ''' <param name="isBasedOnOfficeMaster">Denotes corporate entity.</param>
    ''' <returns>Returns a list of validate actions.</returns>
    ''' <remarks> Rules to determine the validate actions, for which the specification owner is pointing to a corporate entity, required to be cloned:
    ''' If the specified itemId is of an entity:
    ''' The entity is pointing to a corporate entity and hence the flag have to be set to <c>true</c> to get the validate actions for the child (ancestor, primary, secondary and/or
    ''' external <c>documents</c>) entities.
    ''' If the specified itemId is of a system/systemsection:
    ''' The system/section is pointing to a copy of corporate system/systemsection
    ''' Get entity links:
    ''' a) Keywords for the system/systemsection.
    ''' b) Requirements for the keywords.
    ''' c) Keywords linked to the requirements.
    ''' d) Requirements for the keywords.
    ''' e) Entity linked to the keywords.
    ''' f) Keywords linked to the entities.
    ''' g) Requirements for the entities.
    ''' h) Requirements linked to the entities.
    ''' i) Entity linked to the requirements.
    ''' </remarks>
    Public Function GetOutstandingValidateActions(itemId As Guid, includeChildActions As Boolean, isBasedOnOfficeMaster As Boolean) As List(Of ValidateAction)

        'Always exclude incomplete action from the record.
        Dim strIncomplete As Guid = GetIncompleteValidatePollingIDOrEmpty()

        Dim validateActions As List(Of ValidateAction) = Me.CacheAccessor.Read(Of ValidateAction)() _
            .Where(Function(va) va.ItemID = itemId AndAlso va.ValidatePollingID <> strIncomplete).ToList

        If includeChildActions Then
            ' When includeChildActions is True, only actions with an Entity are kept, and
            ' isBasedOnOfficeMaster is ignored.
            Return validateActions.Where(Function(va) va.Entity IsNot Nothing).ToList

        End If

        ' Otherwise only actions whose source type matches the baseline flag are returned.
        Return validateActions.Where(Function(va) va.SourceType = GetSourceType(isBasedOnOfficeMaster)).ToList

    End Function

    ''' <summary>
    ''' Gets source type based on baseline type.
    ''' BasedOnOfficeMaster = True means it is pointing to Global/Corporate system/Systemsection
    ''' BasedOnOfficeMaster = False means it is pointing to office master system/systemsection
    ''' </summary>
    ''' <param name="basedOnOfficeMaster">Specifies flag.</param>
    ''' <returns>(Integer)Source type.</returns>
    Public Function GetSourceType(basedOnOfficeMaster As Boolean) As Integer
        'Get secondary actions by source type.
        ' VC Spec stores outstanding actions w.r.t spec against Source Type 2,
        ' while custom system (studio/office) stores outstanding actions w.r.t it's baseline Source Type 1.
        If basedOnOfficeMaster Then
            ' Callers compare the integer form against ValidateAction.SourceType, so these enum
            ' values must match the stored numbers.
            Return Convert.ToInt32(ValidateUtil.SourceType.OfficeMaster)
        Else
            Return Convert.ToInt32(ValidateUtil.SourceType.NBS)
        End If
    End Function

    ''' <summary>
    ''' Gets all the external outstanding validate actions based on its ID.
    ''' </summary>
    ''' <returns>Returns a list of validate actions.</returns>
    Public Function GetOutstandingRefDocValidateActions(Optional intFilterByServiceLevel As Integer = -1) As List(Of ValidateAction)

        ' Below, RemoveAll keeps an action only when it is on a clause of the job.
        Try
            'Always exclude incomplete action from the record.
            Dim strIncomplete As Guid = GetIncompleteValidatePollingIDOrEmpty()

            'Initiate list of validateactions
            Dim lstValidateActions As List(Of ValidateAction) = Me.CacheAccessor.Read(Of ValidateAction)() _
                                                                 .Where(Function(va) va.ValidatePollingID <> strIncomplete).ToList

            'Get all items that are ref docs at present excluding documents linked to requirements.
            lstValidateActions.RemoveAll(Function(x) x.Entity Is Nothing)

            'filter by services level if specified 
            If intFilterByServiceLevel <> -1 Then
                ' -1 means no service level filter; any other value, 0 included, filters.
                lstValidateActions = FilterValidateActionsByServiceLevel(lstValidateActions, intFilterByServiceLevel)
            End If

            'Return filtered list
            Return lstValidateActions

        Catch ex As Exception
            'nothing at the moment
            Throw

        End Try

    End Function

#End Region

End Class
