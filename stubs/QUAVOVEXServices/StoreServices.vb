' Stand-in for the program's servers (not the maker's service): the services of the QUAVOVEXOnlineService contracts
' that keep what they are sent (OfficeMasters with drafts, links and tags; OfficeValues; UserGuidance notes;
' ErrorReport) and Validate, which compares what it is asked about with the dates of the content and the store.
' Method names and parameters are those of the contract operations (SoapDispatcher calls them by name).
' Integer answers follow the clients' reading: 1 done, -1 refused (not found), 0 error.
Imports ElteNex.QUAVOVEXOnlineService
Imports OMState = ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoCompressed.OfficeMasterState

Namespace Global.QUAVOVEXServices

    Public Class OfficeMastersImpl

        Private Shared Function ToLite(om As OfficeMasterInfoCompressed, s As StoreData) As OfficeMasterInfoLite
            Dim id = om._OfficeMaster_ID
            Return New OfficeMasterInfoLite With {._OfficeMaster_ID = id, ._Title = om._Title, ._Classification = om._Classification,
                ._Clause_Number = om._Clause_Number, ._Entity_Type = om._Entity_Type, ._IsDraft = om._OM_State = OMState.Draft,
                ._IsReadOnly = om._IsReadOnly, ._CheckedOutBy = om._CheckedOutBy, ._CheckedOutDate = om._CheckedOutDate,
                ._LastModifiedBy = om._LastModifiedBy, ._LastModifiedDate = om._LastModifiedDate, ._PMContract = om._PMContract,
                ._QuickTags = om._QuickTags, ._Tags = om._Tags, ._ServiceLevelBitwise = om._ServiceLevel, .IsUserCreated = om._QUAVOVEX_ID = Guid.Empty,
                ._HasChildren = s.Links.Where(Function(l) l._Parent_ID = id).Count(), ._HasParents = s.Links.Where(Function(l) l._OM_ID = id).Count(),
                ._NeedsValidate = om._LastQUAVOVEXValidatedDate.HasValue AndAlso om._LastQUAVOVEXValidatedDate.Value < Date.Parse(Content.Attr(Content.Caws, "Published"))}
        End Function

        ''' <summary>The published office masters, and the drafts when asked (a draft stands in place of its published one).</summary>
        Private Shared Function Visible(s As StoreData, includeDrafts As Boolean) As IEnumerable(Of OfficeMasterInfoCompressed)
            If Not includeDrafts Then Return s.Published
            Return s.Drafts.Concat(s.Published.Where(Function(p) Not s.Drafts.Any(Function(d) d._OfficeMaster_ID = p._OfficeMaster_ID)))
        End Function

        Private Shared Function Lites(includeDrafts As Boolean, keep As Func(Of OfficeMasterInfoCompressed, Boolean)) As OfficeMasterInfoLite()
            Return Store.Read(Function(s) Visible(s, includeDrafts).Where(keep).Select(Function(o) ToLite(o, s)).ToArray())
        End Function

        Public Function GetOfficeMasterByID2(objOfficeMasterID As Guid, strToken As String) As OfficeMasterInfoCompressed
            Return Store.Read(Function(s) Visible(s, False).Concat(s.Drafts).FirstOrDefault(Function(o) o._OfficeMaster_ID = objOfficeMasterID))
        End Function

        Public Function GetOfficeMasterForEditor2(objOfficeMasterID As Guid, bTryCheckout As Boolean, strToken As String, bGetPublished As Boolean) As OfficeMasterInfoCompressed
            Return Store.Change(Function(s)
                                    Dim om = If(bGetPublished, Nothing, s.Drafts.FirstOrDefault(Function(o) o._OfficeMaster_ID = objOfficeMasterID))
                                    If om Is Nothing Then om = s.Published.FirstOrDefault(Function(o) o._OfficeMaster_ID = objOfficeMasterID)
                                    If om IsNot Nothing AndAlso bTryCheckout AndAlso Not om._CheckedOutDate.HasValue Then om._CheckedOutDate = Date.Now
                                    If om IsNot Nothing Then om.CurrentServerTime = Date.Now
                                    Return om
                                End Function)
        End Function

        Public Function GetOfficeMastersBySearchString(strQuery As String, strToken As String, boolIncludeDrafts As Boolean) As OfficeMasterInfoLite()
            Dim has = Function(v As String) v IsNot Nothing AndAlso v.IndexOf(If(strQuery, ""), StringComparison.OrdinalIgnoreCase) >= 0
            Return Lites(boolIncludeDrafts, Function(o) has(o._Title) OrElse has(o._Classification) OrElse has(o._QuickTags) OrElse
                                                      (o._Tags IsNot Nothing AndAlso o._Tags.Any(Function(t) has(t._Tag))))
        End Function

        Public Function GetOfficeMasterKeywordForValidate(keywordOfficeMasterId As Guid, parentEntityOfficeMasterId As Guid, isDraft As Boolean, strToken As String) As KeywordInfo
            Return Store.Read(Function(s) If(isDraft, s.Drafts, s.Published).Where(Function(o) o._OfficeMaster_ID = parentEntityOfficeMasterId).
                                  SelectMany(Function(o) If(o.ChildQUAVOVEX, {})).SelectMany(Function(e) If(e.Keywords, {})).
                                  FirstOrDefault(Function(k) k.KeywordID = keywordOfficeMasterId OrElse k.OfficeMasterID.GetValueOrDefault = keywordOfficeMasterId))
        End Function

        Private Shared Sub Uncheckout(s As StoreData, keep As Func(Of OfficeMasterInfoCompressed, Boolean))
            For Each om In s.Drafts.Concat(s.Published).Where(keep)
                om._CheckedOutBy = Nothing : om._CheckedOutDate = Nothing : om._CheckedOutMachineName = Nothing
            Next
        End Sub

        Public Sub RemoveOfficeMasterLocks(strLicenceID As String)
            Store.Change(Function(s)
                             Uncheckout(s, Function(o) True)
                             Return 0
                         End Function)
        End Sub

        Public Sub UncheckoutAllOfficeMasterIfThisUser(arrOfficeMasterID As Guid(), strToken As String)
            Store.Change(Function(s)
                             Uncheckout(s, Function(o) arrOfficeMasterID.Contains(o._OfficeMaster_ID))
                             Return 0
                         End Function)
        End Sub

        Public Sub UncheckoutOfficeMasterIfThisUser(objOfficeMasterID As Guid, strToken As String)
            UncheckoutAllOfficeMasterIfThisUser({objOfficeMasterID}, strToken)
        End Sub

        ''' <summary>Puts each office master in the list given (drafts or published) in place of the one with its ID.</summary>
        Private Shared Function Put(list As List(Of OfficeMasterInfoCompressed), oms As OfficeMasterInfoCompressed(), state As OMState, keepCheckout As Boolean) As Integer
            For Each om In oms
                list.RemoveAll(Function(o) o._OfficeMaster_ID = om._OfficeMaster_ID)
                om._OM_State = state
                If om.ValResult Is Nothing Then om.ValResult = {} ' (read back as a service answers: an empty list where nothing is to validate)
                om._LastModifiedDate = Date.Now
                If om._CreatedDate = Date.MinValue Then om._CreatedDate = Date.Now
                If Not keepCheckout Then om._CheckedOutBy = Nothing : om._CheckedOutDate = Nothing
                list.Add(om)
            Next
            Return 1
        End Function

        ''' <summary>The office masters sent, their tags (sent by name, from the job) made the store's tags of those names.</summary>
        Private Shared Function Tagged(s As StoreData, oms As OfficeMasterInfoCompressed()) As OfficeMasterInfoCompressed()
            For Each om In oms.Where(Function(o) o._Tags IsNot Nothing)
                om._Tags = om._Tags.Select(Function(t) TagOf(s, t._Tag)).Distinct().ToArray()
            Next
            Return oms
        End Function

        Public Function SaveToDraft2(objArrOfficeMaster As OfficeMasterInfoCompressed(), strToken As String, bKeepCheckout As Boolean) As Integer
            Return Store.Change(Function(s) Put(s.Drafts, Tagged(s, objArrOfficeMaster), OMState.Draft, bKeepCheckout))
        End Function

        Public Function PublishOfficeMaster2(objArrOfficeMaster As OfficeMasterInfoCompressed(), strToken As String) As Integer
            Return Store.Change(Function(s)
                                    s.Drafts.RemoveAll(Function(d) objArrOfficeMaster.Any(Function(o) o._OfficeMaster_ID = d._OfficeMaster_ID))
                                    Return Put(s.Published, Tagged(s, objArrOfficeMaster), OMState.Published, False)
                                End Function)
        End Function

        Public Function DoOfficeMastersExist(officeMasterIDs As Guid(), strToken As String) As Tuple(Of Guid, Boolean)()
            Return Store.Read(Function(s) officeMasterIDs.Select(Function(id) Tuple.Create(id, s.Published.Concat(s.Drafts).Any(Function(o) o._OfficeMaster_ID = id))).ToArray())
        End Function

        Public Function DoesCacheNeedUpdate(objLastDateChecked As Date, strToken As String) As Boolean
            Return Store.Read(Function(s) s.LastChange > objLastDateChecked)
        End Function

        Public Function GetOfficeMasterLastModifiedDate(strToken As String) As Date
            Return Store.Read(Function(s) s.LastChange)
        End Function

        Public Function GetAllOfficeMastersForContentIndex(strToken As String, boolIncludeDrafts As Boolean) As ContentIndexOfficeMaster()
            Return Store.Read(Function(s) Visible(s, boolIncludeDrafts).Select(Function(o) New ContentIndexOfficeMaster With {.OfficeMasterID = o._OfficeMaster_ID,
                .QUAVOVEXCode = Content.FriendlyOf(If(o._Classification, "")) & "/" & o._Clause_Number, .QUAVOVEXTitle = o._Title, .Description = o._Title,
                .LastModifiedBy = o._LastModifiedBy, .LastModifiedDate = o._LastModifiedDate.ToString("yyyy-MM-dd HH:mm"),
                .PublishedStatus = If(o._OM_State = OMState.Draft, "Draft", "Published"), .Tag = If(o._Tags, {}).Select(Function(t) t._Tag).ToArray(),
                .UpdatesPending = If(ToLite(o, s)._NeedsValidate, "Yes", "No"), .UsedBySharedBy = s.Links.Where(Function(l) l._OM_ID = o._OfficeMaster_ID).Count().ToString()}).ToArray())
        End Function

        Public Function GetAllOfficeMastersLite(strToken As String, boolIncludeDrafts As Boolean) As OfficeMasterInfoLite()
            Return Lites(boolIncludeDrafts, Function(o) True)
        End Function

        Public Function GetAllOfficeMastersLite2(strToken As String, boolDoNotUpdateValidate As Boolean, boolIncludeDrafts As Boolean) As OfficeMasterInfoLite()
            Return Lites(boolIncludeDrafts, Function(o) True)
        End Function

        Public Function GetOfficeMastersLite(strToken As String, officeMasterIds As Guid(), boolDoNotUpdateValidate As Boolean, boolIncludeDrafts As Boolean) As OfficeMasterInfoLite()
            Return Lites(boolIncludeDrafts, Function(o) officeMasterIds.Contains(o._OfficeMaster_ID))
        End Function

        ''' <summary>The preliminaries office masters of a work section, for the contract given (or for any contract).</summary>
        Public Function GetOfficeMastersPMClausesforWorkSection2(strWorkectionNotation As String, strContractCode As String, strToken As String, boolIncludeDrafts As Boolean) As OfficeMasterInfoCompressed()
            Return Store.Read(Function(s) Visible(s, boolIncludeDrafts).Where(Function(o) (o._Classification = strWorkectionNotation OrElse Content.FriendlyOf(If(o._Classification, "")) = strWorkectionNotation) AndAlso
                                  o._Entity_Type = 8 AndAlso (String.IsNullOrEmpty(strContractCode) OrElse o._PMContract Is Nothing OrElse o._PMContract.ToString().Contains(strContractCode))).ToArray())
        End Function

        ''' <summary>The same, as the new preliminaries clause form lists them (the numbers and titles in use).</summary>
        Public Function GetOfficeMastersPMClausesforWorkSection(strWorkectionNotation As String, strContractCode As String, strToken As String, boolIncludeDrafts As Boolean) As OfficeMasterInfo()
            Return GetOfficeMastersPMClausesforWorkSection2(strWorkectionNotation, strContractCode, strToken, boolIncludeDrafts).Select(Function(o) New OfficeMasterInfo With {
                ._OfficeMaster_ID = o._OfficeMaster_ID, ._Classification = o._Classification, ._Clause_Number = o._Clause_Number, ._Title = o._Title, ._Entity_Type = o._Entity_Type}).ToArray()
        End Function

        Public Function CreateDraftFromPublished(objOfficeMasterID As Guid, strToken As String) As Integer
            Return Store.Change(Function(s)
                                    Dim om = s.Published.FirstOrDefault(Function(o) o._OfficeMaster_ID = objOfficeMasterID)
                                    If om Is Nothing Then Return -1
                                    Dim copy = Clone(om)
                                    Return Put(s.Drafts, {copy}, OMState.Draft, True)
                                End Function)
        End Function

        Private Shared Function Clone(om As OfficeMasterInfoCompressed) As OfficeMasterInfoCompressed
            Dim ser As New Runtime.Serialization.DataContractSerializer(GetType(OfficeMasterInfoCompressed))
            Using ms As New MemoryStream()
                ser.WriteObject(ms, om)
                ms.Position = 0
                Return CType(ser.ReadObject(ms), OfficeMasterInfoCompressed)
            End Using
        End Function

        Public Function LinkEntites(objArrOfficeMasterLinks As OfficeMasterLinkInfo(), strToken As String) As Integer
            Return Store.Change(Function(s)
                                    For Each l In objArrOfficeMasterLinks
                                        s.Links.RemoveAll(Function(x) x._Parent_ID = l._Parent_ID AndAlso x._OM_ID = l._OM_ID AndAlso x._QUAVOVEX_ID = l._QUAVOVEX_ID)
                                        s.Links.Add(l)
                                    Next
                                    Return 1
                                End Function)
        End Function

        Public Function UnLinkEntites(objArrOfficeMasterLinks As OfficeMasterLinkInfo(), strToken As String) As Integer
            Return Store.Change(Function(s)
                                    For Each l In objArrOfficeMasterLinks
                                        s.Links.RemoveAll(Function(x) x._Parent_ID = l._Parent_ID AndAlso x._OM_ID = l._OM_ID AndAlso x._QUAVOVEX_ID = l._QUAVOVEX_ID)
                                    Next
                                    Return 1
                                End Function)
        End Function

        Public Function GetOMChildrenLite(objOfficeMasterID As Guid, bUseDrafts As Boolean, strToken As String) As OfficeMasterInfoLite()
            Dim ids = Store.Read(Function(s) s.Links.Where(Function(l) l._Parent_ID = objOfficeMasterID AndAlso l._IsOM).Select(Function(l) l._OM_ID).ToList())
            Return Lites(bUseDrafts, Function(o) ids.Contains(o._OfficeMaster_ID))
        End Function

        Public Function GetOMParentLite(objOfficeMasterID As Guid, bUseDrafts As Boolean, strToken As String) As OfficeMasterInfoLite()
            Dim ids = Store.Read(Function(s) s.Links.Where(Function(l) l._OM_ID = objOfficeMasterID).Select(Function(l) l._Parent_ID).ToList())
            Return Lites(bUseDrafts, Function(o) ids.Contains(o._OfficeMaster_ID))
        End Function

        Public Function DeletePublishedOfficeMaster(objOfficeMasterID As Guid, bCreateDraft As Boolean, bApplyToOrphenedChildren As Boolean, strToken As String) As Integer
            Return Store.Change(Function(s)
                                    Dim om = s.Published.FirstOrDefault(Function(o) o._OfficeMaster_ID = objOfficeMasterID)
                                    If om Is Nothing Then Return -1
                                    s.Published.Remove(om)
                                    If bCreateDraft AndAlso Not s.Drafts.Any(Function(d) d._OfficeMaster_ID = objOfficeMasterID) Then Put(s.Drafts, {om}, OMState.Draft, False)
                                    If Not bCreateDraft Then s.Links.RemoveAll(Function(l) l._Parent_ID = objOfficeMasterID OrElse (bApplyToOrphenedChildren AndAlso l._OM_ID = objOfficeMasterID))
                                    Return 1
                                End Function)
        End Function

        Public Function DeleteDraftOfficeMaster(objOfficeMasterID As Guid, bApplyToOrphenedChildren As Boolean, strToken As String) As Integer
            Return Store.Change(Function(s) If(s.Drafts.RemoveAll(Function(o) o._OfficeMaster_ID = objOfficeMasterID) > 0, 1, -1))
        End Function

        Public Function GetDuplicateOMLites(strNotation As String, strNumber As String, strToken As String) As OfficeMasterInfoLite()
            Return Lites(True, Function(o) o._Classification = strNotation AndAlso o._Clause_Number = strNumber)
        End Function

        ''' <summary>No other office master at that notation and number; one with another title (fine); one with the same title (a conflict).</summary>
        Public Function DoesAddCauseDuplicate(strNotation As String, strNumber As String, strTitle As String, strTags As String(), strToken As String, objGUIDtoIgnore As Guid) As QUAVOVEXOnlineServiceOfficeMastersResult
            Dim same = GetDuplicateOMLites(strNotation, strNumber, strToken).Where(Function(o) o._OfficeMaster_ID <> objGUIDtoIgnore).ToList()
            If same.Count = 0 Then Return QUAVOVEXOnlineServiceOfficeMastersResult.NoDuplicateFound
            Return If(same.Any(Function(o) String.Equals(o._Title, strTitle, StringComparison.OrdinalIgnoreCase)),
                      QUAVOVEXOnlineServiceOfficeMastersResult.ConflictDuplicateFound, QUAVOVEXOnlineServiceOfficeMastersResult.OkDuplicateFound)
        End Function

        Public Function GetSourceDocumentsForOfficeMaster(objOfficeMasterID As Guid, strToken As String) As SourceDocumentInfo()
            Dim om = GetOfficeMasterByID2(objOfficeMasterID, strToken)
            Dim ws = Content.WorkSections.FirstOrDefault(Function(w) om IsNot Nothing AndAlso (Content.Attr(w, "Notation") = om._Classification OrElse Content.FriendlyOf(Content.Attr(w, "Notation")) = om._Classification))
            Return If(ws Is Nothing, {}, Content.ToWorkSection(ws).SourceDocuments)
        End Function

        Public Function GetAllTags(strToken As String) As String()
            Return GetAllTagInfos(strToken).Select(Function(t) t._Tag).ToArray()
        End Function

        Public Function GetAllTagInfos(strToken As String) As OfficeMasterTagInfo()
            Return Store.Read(Function(s) s.Tags.Select(Function(t) New OfficeMasterTagInfo With {._Tag_ID = t._Tag_ID, ._Tag = t._Tag, ._CreatedBy = t._CreatedBy, ._CreatedDate = t._CreatedDate,
                ._UsedByCount = s.Published.Concat(s.Drafts).Where(Function(o) o._Tags IsNot Nothing AndAlso o._Tags.Any(Function(x) x._Tag_ID = t._Tag_ID)).Select(Function(o) o._OfficeMaster_ID).Distinct().Count()}).ToArray())
        End Function

        Private Shared Function TagOf(s As StoreData, tag As String) As OfficeMasterTagInfo
            Dim t = s.Tags.FirstOrDefault(Function(x) String.Equals(x._Tag, tag, StringComparison.OrdinalIgnoreCase))
            If t Is Nothing Then
                t = New OfficeMasterTagInfo With {._Tag_ID = Guid.NewGuid(), ._Tag = tag, ._CreatedDate = Date.Now}
                s.Tags.Add(t)
            End If
            Return t
        End Function

        Public Function AddTag(strTagToAdd As String, strToken As String) As Integer
            Return Store.Change(Function(s) If(s.Tags.Any(Function(x) String.Equals(x._Tag, strTagToAdd, StringComparison.OrdinalIgnoreCase)), -1, If(TagOf(s, strTagToAdd) Is Nothing, 0, 1)))
        End Function

        Private Shared Sub Retag(s As StoreData, change As Func(Of OfficeMasterTagInfo, OfficeMasterTagInfo))
            For Each om In s.Published.Concat(s.Drafts).Where(Function(o) o._Tags IsNot Nothing)
                om._Tags = om._Tags.Select(change).Where(Function(t) t IsNot Nothing).GroupBy(Function(t) t._Tag_ID).Select(Function(g) g.First()).ToArray()
            Next
        End Sub

        Public Function EditTag(objTagID As Guid, strTag As String, strToken As String) As Integer
            Return Store.Change(Function(s)
                                    Dim t = s.Tags.FirstOrDefault(Function(x) x._Tag_ID = objTagID)
                                    If t Is Nothing Then Return -1
                                    t._Tag = strTag
                                    Retag(s, Function(x) If(x._Tag_ID = objTagID, t, x))
                                    Return 1
                                End Function)
        End Function

        Public Function DeleteTag(objTagID As Guid, strToken As String) As Integer
            Return Store.Change(Function(s)
                                    If s.Tags.RemoveAll(Function(x) x._Tag_ID = objTagID) = 0 Then Return -1
                                    Retag(s, Function(x) If(x._Tag_ID = objTagID, Nothing, x))
                                    Return 1
                                End Function)
        End Function

        Public Function MergeTags(objTagMain As Guid, objTagSub As Guid, strToken As String) As Integer
            Return Store.Change(Function(s)
                                    Dim main = s.Tags.FirstOrDefault(Function(x) x._Tag_ID = objTagMain)
                                    If main Is Nothing OrElse s.Tags.RemoveAll(Function(x) x._Tag_ID = objTagSub) = 0 Then Return -1
                                    Retag(s, Function(x) If(x._Tag_ID = objTagSub, main, x))
                                    Return 1
                                End Function)
        End Function

        ''' <summary>
        ''' The tags the editor's tag dialog holds become the office master's tags (all of them: the dialog removes a tag
        ''' by leaving it out). The editor asks with bIsDraft for its draft where there is one, else for the published one.
        ''' </summary>
        Public Function AddTagsToOM(objOMID As Guid, objTags As String(), strToken As String, bIsDraft As Boolean) As Integer
            Return Store.Change(Function(s)
                                    Dim om = If(bIsDraft, s.Drafts.FirstOrDefault(Function(o) o._OfficeMaster_ID = objOMID), Nothing)
                                    If om Is Nothing Then om = s.Published.FirstOrDefault(Function(o) o._OfficeMaster_ID = objOMID)
                                    If om Is Nothing Then Return -1
                                    om._Tags = objTags.Select(Function(t) TagOf(s, t)).Distinct().ToArray()
                                    Return 1
                                End Function)
        End Function

    End Class

    Public Class OfficeValuesImpl

        Public Function InsertOfficeValue(objOfficeValue As clsOfficeValue, strToken As String) As Integer
            Return Store.Change(Function(s) Insert(s, objOfficeValue))
        End Function

        Private Shared Function Insert(s As StoreData, v As clsOfficeValue) As Integer
            v._ID = If(s.OfficeValues.Any(), s.OfficeValues.Max(Function(x) x._ID), 0) + 1
            If Not v._DateAdded.HasValue Then v._DateAdded = Date.Now
            s.OfficeValues.Add(v)
            Return v._ID
        End Function

        ''' <summary>Each value with its code: 1 new, 2 updated, 3 to delete, 0 unchanged (its priority is kept when asked).</summary>
        Public Function UpdateOfficeValues(dicValues As Dictionary(Of clsOfficeValue, Integer), bUpdatePriorities As Boolean, strToken As String) As Boolean
            Return Store.Change(Function(s)
                                    For Each pair In dicValues
                                        Dim v = pair.Key
                                        Select Case pair.Value
                                            Case 1 : Insert(s, v)
                                            Case 2 : s.OfficeValues.RemoveAll(Function(x) x._ID = v._ID) : s.OfficeValues.Add(v)
                                            Case 3 : s.OfficeValues.RemoveAll(Function(x) x._ID = v._ID)
                                            Case Else
                                                If bUpdatePriorities Then s.OfficeValues.Where(Function(x) x._ID = v._ID).ToList().ForEach(Sub(x) x._Priority = v._Priority)
                                        End Select
                                    Next
                                    Return True
                                End Function)
        End Function

        Public Function GetOfficeValue(intID As Integer, strToken As String) As clsOfficeValue
            Return Store.Read(Function(s) s.OfficeValues.FirstOrDefault(Function(v) v._ID = intID))
        End Function

        Public Function GetOfficeValuesByKeywordID(strKeywordID As String, strToken As String) As clsOfficeValue()
            Return Store.Read(Function(s) s.OfficeValues.Where(Function(v) v._ClassificationID = strKeywordID).OrderBy(Function(v) v._Priority).ToArray())
        End Function

        Public Function GetOfficeValuesByKeywordID2(objKeywordID As Guid, strToken As String) As clsOfficeValue()
            Return Store.Read(Function(s) s.OfficeValues.Where(Function(v) v._KeywordID = objKeywordID).OrderBy(Function(v) v._Priority).ToArray())
        End Function

        Public Function GetAllOfficeValues(strToken As String) As clsOfficeValue()
            Return Store.Read(Function(s) s.OfficeValues.ToArray())
        End Function

        Public Function GetAllOfficeValuesForContentIndex(strToken As String) As ContentIndexOfficeValue()
            Return Store.Read(Function(s) s.OfficeValues.Select(Function(v)
                                                                    Dim k = Content.Keywords.FirstOrDefault(Function(x) Content.IdOf(Content.Attr(x, "QUAVOVEXKeywordID")) = v._KeywordID)
                                                                    Return New ContentIndexOfficeValue With {.KeywordID = v._KeywordID, .ValueXML = v._ValueXML, .OfficeDefault = v._OfficeDefault,
                                                                        .ParentEntityID = v._ParentEntityID, .Keyword = Content.Attr(k, "Name", v._ClassificationID),
                                                                        .ClauseReference = If(k Is Nothing, Nothing, Content.FriendlyOf(Content.NotationOf(k.Parent))), .ClauseTitle = Content.Attr(k?.Parent, "Title")}
                                                                End Function).ToArray())
        End Function

        Private Shared Function LockKey(licence As String, keyword As Object) As String
            Return licence & "|" & keyword.ToString()
        End Function

        Public Function GetOfficeValuesLockData(strLicenceID As String, strKeywordID As String) As Dictionary(Of String, String)
            Return Store.Read(Function(s) s.OfficeValuesInUse.Where(Function(p) p.Key.StartsWith(strLicenceID & "|") AndAlso (String.IsNullOrEmpty(strKeywordID) OrElse p.Key.EndsWith("|" & strKeywordID))).
                                  ToDictionary(Function(p) p.Key.Substring(p.Key.IndexOf("|"c) + 1), Function(p) p.Value))
        End Function

        Public Sub RemoveOfficeValueLocks(strLicenceID As String)
            Store.Change(Function(s) s.OfficeValuesInUse.Keys.Where(Function(k) k.StartsWith(strLicenceID & "|")).ToList().Select(Function(k) s.OfficeValuesInUse.Remove(k)).Count())
        End Sub

        Public Function IsOfficeValueInUse2(strLicenceID As String, objKeywordID As Guid) As Boolean
            Return Store.Read(Function(s) s.OfficeValuesInUse.ContainsKey(LockKey(strLicenceID, objKeywordID)))
        End Function

        Public Sub AddOfficeValueInUse2(strLicenceID As String, objKeywordID As Guid, strUser As String, dtCheckOutDate As Date)
            Store.Change(Function(s)
                             s.OfficeValuesInUse(LockKey(strLicenceID, objKeywordID)) = strUser & "|" & dtCheckOutDate.ToString("o")
                             Return 0
                         End Function)
        End Sub

        Public Sub RemoveOfficeValueInUse2(strLicenceID As String, objKeywordID As Guid)
            Store.Change(Function(s) s.OfficeValuesInUse.Remove(LockKey(strLicenceID, objKeywordID)))
        End Sub

    End Class

    Public Class UserGuidanceImpl

        Public Function InsertGuidanceComment(objUserComment As clsUserGuidanceComment, strToken As String) As Integer
            Return Store.Change(Function(s)
                                    objUserComment._ID = If(s.UserNotes.Any(), s.UserNotes.Max(Function(x) x._ID), 0) + 1
                                    If Not objUserComment._DateAdded.HasValue Then objUserComment._DateAdded = Date.Now
                                    s.UserNotes.Add(objUserComment)
                                    Return objUserComment._ID
                                End Function)
        End Function

        Public Function UpdateGuidanceComment(objUserComment As clsUserGuidanceComment, strToken As String) As Boolean
            Return Store.Change(Function(s)
                                    If s.UserNotes.RemoveAll(Function(x) x._ID = objUserComment._ID) = 0 Then Return False
                                    objUserComment._DateUpdated = Date.Now
                                    s.UserNotes.Add(objUserComment)
                                    Return True
                                End Function)
        End Function

        Public Function DeleteGuidanceComment(intID As Integer, strToken As String) As Boolean
            Return Store.Change(Function(s) s.UserNotes.RemoveAll(Function(x) x._ID = intID) > 0)
        End Function

        Public Function GetGuidanceComment(intID As Integer, strToken As String) As clsUserGuidanceComment
            Return Store.Read(Function(s) s.UserNotes.FirstOrDefault(Function(x) x._ID = intID))
        End Function

        ''' <summary>The notes of one type on an item, with those on the items under it when asked.</summary>
        Public Function GetGuidanceCommentByClassification(strClassificationID As String, intGuidanceType As Integer, bGetChildEntityComments As Boolean, strToken As String) As clsUserGuidanceComment()
            Return Store.Read(Function(s) s.UserNotes.Where(Function(x) x._GuidanceType = intGuidanceType AndAlso (x._ClassificationID = strClassificationID OrElse
                                  (bGetChildEntityComments AndAlso x._ClassificationID IsNot Nothing AndAlso x._ClassificationID.StartsWith(strClassificationID & "_")))).ToArray())
        End Function

        Public Function CreateUserDatabaseIfNotExists(strToken As String) As Boolean
            Return True
        End Function

        Public Function GetAllGuidanceCommentsForContentIndex(strToken As String) As ContentIndexUserNote()
            Return Store.Read(Function(s) s.UserNotes.Select(Function(x) New ContentIndexUserNote With {.ClassificationID = x._ClassificationID, .Title = x._Title,
                .ClauseTitle = New CawsServiceImpl().GetClassificationItemTitle(x._ClassificationID), .UserNoteText = XElementText(x._BodyXML),
                .UpdatedBy = If(x._UpdatedBy, x._AddedBy), .DateUpdated = If(x._DateUpdated, x._DateAdded)?.ToString("yyyy-MM-dd"), .IsImportant = x._IsImportant}).ToArray())
        End Function

        Private Shared Function XElementText(xml As String) As String
            Try
                Return XElement.Parse(xml).Value
            Catch
                Return xml
            End Try
        End Function

    End Class

    Public Class ErrorReportImpl

        ''' <summary>Keeps the report (nothing leaves the machine) and answers its reference.</summary>
        Public Function SubmitErrorReport(eReport As ErrorReportDoc) As String
            Return Store.Change(Function(s)
                                    s.ErrorReports.Add(eReport)
                                    Return "ER-" & s.ErrorReports.Count.ToString("0000")
                                End Function)
        End Function

    End Class

    Public Class ValidateImpl

        Private Shared ReadOnly Property Published As Date
            Get
                Return Date.Parse(Content.Attr(Content.Caws, "Published"))
            End Get
        End Property

        Public Function GetCurrentServerTime() As Date
            Return Date.Now
        End Function

        ''' <summary>Whether the library changed since the last poll; the poll date moves to now.</summary>
        Public Function IsQUAVOVEXChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, strToken As String) As Boolean
            Dim changed = Published > dteLastSuccessfulPollDate
            If changed Then dteEarliestGuidanceSinceLastPoll = Published
            dteLastSuccessfulPollDate = Date.Now
            Return changed
        End Function

        Public Function IsOfficeMasterChanged(ByRef dteLastSuccessfulPollDate As Date, ByRef dteEarliestGuidanceSinceLastPoll As Date, strToken As String) As Boolean
            Dim last = Store.Read(Function(s) s.LastChange)
            Dim changed = last > dteLastSuccessfulPollDate
            If changed Then dteEarliestGuidanceSinceLastPoll = last
            dteLastSuccessfulPollDate = Date.Now
            Return changed
        End Function

        Private Shared Function ModifiedOf(item As ValidateSourceItem) As Date?
            If item.ItemSourceType = ValidateSourceItem.SourceType.OfficeMaster Then
                Return New OfficeMastersImpl().GetOfficeMasterByID2(item.ItemID, Nothing)?._LastModifiedDate
            End If
            Dim known = Content.Clauses.Any(Function(c) Content.IdOf(Content.NotationOf(c)) = item.ItemID) OrElse
                        Content.Keywords.Any(Function(k) Content.IdOf(Content.Attr(k, "QUAVOVEXKeywordID")) = item.ItemID)
            Return If(known, Published, CType(Nothing, Date?))
        End Function

        Private Shared Function Changed(item As ValidateSourceItem) As Boolean
            Dim modified = ModifiedOf(item)
            Return modified.HasValue AndAlso (Not item.LastValidatedDate.HasValue OrElse modified.Value > item.LastValidatedDate.Value)
        End Function

        ''' <summary>The item as it stands now (the stand-in keeps no history of its content): a clause item under its name; a clause whose
        ''' items changed (its ItemsChanged date) since the item was last validated under its items in their order; any other clause or office
        ''' master under its title. A change to a clause or an office master is technical (1), one to a clause item presentation (0),
        ''' as the program marks the changes it records itself.</summary>
        Private Shared Function ChangeOf(item As ValidateSourceItem) As Tuple(Of Integer, String, Integer)
            Dim k = Content.Keywords.FirstOrDefault(Function(x) Content.IdOf(Content.Attr(x, "QUAVOVEXKeywordID")) = item.ItemID)
            If k IsNot Nothing Then Return Tuple.Create(30, New XElement("Info", New XElement("Rename", Content.Attr(k, "Name"))).ToString(), 0)
            Dim c = Content.Clauses.FirstOrDefault(Function(x) Content.IdOf(Content.NotationOf(x)) = item.ItemID)
            Dim itemsChanged = Content.Attr(c, "ItemsChanged")
            If itemsChanged IsNot Nothing AndAlso (Not item.LastValidatedDate.HasValue OrElse Date.Parse(itemsChanged) > item.LastValidatedDate.Value) Then
                Return Tuple.Create(27, New XElement("Info", c.Elements("keyword").Select(Function(x) Content.ToKeyword(x)).Select(Function(kw) New XElement("KW",
                    New XAttribute("id", kw.KeywordID), New XAttribute("QUAVOVEXKeywordID", kw.QUAVOVEXKeywordID), New XAttribute("GuidanceID", kw.GuidanceID),
                    New XAttribute("KeywordName", kw.KeywordName), New XAttribute("QUAVOVEXSortOrder", kw.SortOrder)))).ToString(), 1)
            End If
            Dim title = If(item.ItemSourceType = ValidateSourceItem.SourceType.OfficeMaster, New OfficeMastersImpl().GetOfficeMasterByID2(item.ItemID, Nothing)?._Title,
                           Content.Attr(c, "Title"))
            Return Tuple.Create(5, New XElement("Info", New XElement("Rename", title)).ToString(), 1)
        End Function

        Public Function IsSourceItemsChanged(objSourceItems As ValidateSourceItem(), strToken As String) As Boolean
            Return objSourceItems IsNot Nothing AndAlso objSourceItems.Any(AddressOf Changed)
        End Function

        ''' <summary>For each item: whether its source changed since it was last validated, with a guidance entry when it did.</summary>
        Public Function GetValidateGuidance(objQUAVOVEXSourceItems As ValidateSourceItem(), objOfficeMasterSourceItems As ValidateSourceItem(), bGetGuidanceXML As String, strToken As String) As ValidateResult()
            Return If(objQUAVOVEXSourceItems, {}).Concat(If(objOfficeMasterSourceItems, {})).Select(Function(i)
                    Dim hasChanged = Changed(i)
                    Dim change = If(hasChanged, ChangeOf(i), Nothing)
                    Return New ValidateResult With {.ItemID = i.ItemID, .ItemSourceType = i.ItemSourceType, .ItemType = i.ItemType, .HasChanged = hasChanged,
                        .ValidateGuidanceHistory = If(hasChanged, {New ValidateGuidance With {.ItemID = i.ItemID, .DocumentItemID = i.ItemID, .ValidateGuidanceID = Content.IdOf(i.ItemID.ToString() & ModifiedOf(i).Value.ToString("o")),
                            .LastModifiedDate = ModifiedOf(i), .ValidateFlagType = change?.Item1, .TechnicalChangeType = change?.Item3, .AdditionalInfo = change?.Item2, .Title = "Changed since " & If(i.LastValidatedDate?.ToString("yyyy-MM-dd"), "it was added"),
                            .GuidanceXML = If(String.Equals(bGetGuidanceXML, "true", StringComparison.OrdinalIgnoreCase), "<guidance>The source of this item changed on " & ModifiedOf(i).Value.ToString("yyyy-MM-dd") & ".</guidance>", Nothing),
                            .UpdateID = CurrentUpdate().UpdateID}}, {})}
                End Function).ToArray()
        End Function

        Private Shared Function CurrentUpdate() As UpdateInfo
            Return New UpdateInfo With {.UpdateID = Content.IdOf("update " & Content.Attr(Content.Caws, "Published")), .Title = Content.Attr(Content.Caws, "Source") & " update",
                                        .Description = "Library published " & Published.ToString("yyyy-MM-dd"), .LastModifiedDate = Published, .IsCurrent = True}
        End Function

        Public Function GetCurrentUpdateInfo(strToken As String) As UpdateInfo
            Return CurrentUpdate()
        End Function

        Public Function GetUpdateInfo(objUpdateID As Guid, strToken As String) As UpdateInfo
            Return If(objUpdateID = CurrentUpdate().UpdateID, CurrentUpdate(), Nothing)
        End Function

        Public Function GetPreviousUpdateInfo(strToken As String, objCurrentUpdateDate As Date?) As UpdateInfo
            Return If(objCurrentUpdateDate.HasValue AndAlso objCurrentUpdateDate.Value > Published, CurrentUpdate(), Nothing)
        End Function

    End Class

End Namespace
