Option Infer On

Imports DorvaBex
Imports ElteNex.QUAVOVEXOnlineService
Imports NorleZo

''' <summary>
''' Initialize the ModelRestructureKeyword with the keyword element. The keyword element is used to initialize the ParentEntityID and ParentKeywordID
''' </summary>
''' <remarks></remarks>
Public Class ModelRestructureKeyword
    Inherits LorneRen.RestructureKeyword
    ''' <summary>
    ''' Initialize the ModelRestructureKeyword from an existing DorvaBex.Keyword (parentKeyword). 
    ''' The unique KeywordID will either be the new OfficeMaster ID or the SourceKeyword ID.
    ''' If neither a OfficeMasterID or SourceKeywordID exist then the KeywordID is set to a new guid
    ''' </summary>
    ''' <param name="keyword">Keyword used to initialize the ModelRestructureKeyword</param>
    ''' <param name="restructureFromOfficeMaster">Send true if the keyword is in the process of being restructured from an OfficeMaster</param>
    ''' <remarks>Sets the KeywordID to an OfficeMaster KeywordID if restructureFromOfficeMaster is true else it sets the KeywordID to an existing sourcekeywordID. It then sets the Parent Keyword ID and 
    ''' the PendingDelete flag</remarks>
    Public Sub New(keyword As Keyword, restructureFromOfficeMaster As Boolean)
        'call the base constructor to initialized all base properties
        MyBase.New(restructureFromOfficeMaster)

        'parse elements
        If restructureFromOfficeMaster Then
            'make sure OfficeMasterID is set
            If keyword.OfficeMasterID.HasValue AndAlso keyword.OfficeMasterID <> Guid.Empty Then
                ' The OfficeMasterID takes priority over the SourceKeywordID. A new guid means
                ' this keyword matches no existing ID.
                _keywordID = keyword.OfficeMasterID.Value
                'check if we already have a sourcekeywordid
            ElseIf keyword.SourceKeywordID.HasValue AndAlso keyword.SourceKeywordID <> Guid.Empty Then
                _keywordID = keyword.SourceKeywordID.Value
            Else
                _keywordID = Guid.NewGuid
            End If
            ' Only HasValue is checked here, so a parent whose OfficeMasterID is Guid.Empty
            ' still gives Guid.Empty.
            If keyword.ParentKeyword IsNot Nothing AndAlso keyword.ParentKeyword.OfficeMasterID.HasValue Then
                ParentKeywordID = keyword.ParentKeyword.OfficeMasterID.Value
            Else
                ParentKeywordID = Guid.Empty
            End If
        Else
            _keywordID = If(keyword.SourceKeywordID.HasValue AndAlso keyword.SourceKeywordID <> Guid.Empty,
                        keyword.SourceKeywordID.Value,
                        Guid.NewGuid)
            If keyword.ParentKeyword IsNot Nothing AndAlso keyword.ParentKeyword.SourceKeywordID.HasValue Then
                ParentKeywordID = keyword.ParentKeyword.SourceKeywordID.Value
            Else
                ParentKeywordID = Guid.Empty
            End If
        End If

        ' This follows the keyword's own OfficeMasterID, whatever the value of
        ' restructureFromOfficeMaster.
        If keyword.OfficeMasterID.HasValue AndAlso keyword.OfficeMasterID <> Guid.Empty Then
            _isOfficeMaster = True
        Else
            _isOfficeMaster = False
        End If

        _guidanceID = keyword.GuidanceID
        _QUAVOVEXKeywordID = keyword.QUAVOVEXKeywordID
        ' The keyword must have a SortOrder, because .Value throws when it has none.
        _sortOrder = keyword.SortOrder.Value

        ' This only ever sets True. Otherwise the value from the base constructor stays.
        If Not String.IsNullOrEmpty(keyword.KeywordValueInnerText) Then
            _hasValue = True
        End If
        _isExcluded = keyword.IsExcluded
        _isParked = keyword.IsParked

        _name = keyword.KeywordName
        ' The keyword is pending delete if any outstanding validate action has flag type 8 or
        ' 29.
        _pendingDelete = keyword.GetOutstandingValidateActions.Where(Function(f)
                                                                         Return f.ValidateGuidanceLink.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_REMOVED _
                                                                                OrElse f.ValidateGuidanceLink.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CI_TEMP_DELETED
                                                                     End Function).Any

        ' Keeps a reference to the source keyword, and UpdatePayload writes the changed values
        ' back to it.
        _payload = keyword
    End Sub

    ''' <summary>
    ''' Initializes the ModelRestructureKeyword from the XELement. Elements like Isositcal and other things not neccessary are ignored.
    ''' The keyword element is used to initialize the ParentEntityID and ParentKeywordID
    ''' </summary>
    ''' <remarks>The payload value will never be set during initialization and should be set using the UpdatePayloadMethod</remarks>
    Public Sub New(keyword As XElement, restructureFromOfficeMaster As Boolean)
        'call the base constructor to initialize all base properties
        MyBase.New(restructureFromOfficeMaster)

        'parse elements
        _keywordID = Guid.Parse(keyword.@id)

        ' For XML input, office master status comes from the restructure mode only.
        If _isRestructureFromOfficeMaster Then
            _isOfficeMaster = True
        Else
            _isOfficeMaster = False
        End If

        _guidanceID = keyword.@GuidanceID
        _QUAVOVEXKeywordID = keyword.@QUAVOVEXKeywordID
        ' A missing attribute gives Guid.Empty, while a malformed one makes Guid.Parse throw.
        If keyword.@ParentKeywordID Is Nothing Then
            _parentKeywordID = Guid.Empty
        Else
            _parentKeywordID = Guid.Parse(keyword.@ParentKeywordID)
        End If
        ' QUAVOVEXSortOrder is required, and Integer.Parse throws if it is missing or not
        ' numeric.
        _sortOrder = Integer.Parse(keyword.@QUAVOVEXSortOrder)

        ' Keywords built from XML start excluded, not parked and with no value.
        _hasValue = False
        _isExcluded = True
        _isParked = False

        _name = keyword.@KeywordName
        _pendingDelete = False
        _payload = Nothing
    End Sub

    ''' <summary>
    ''' Updates the Payload values : _quavovexKeywordID, _guidanceID, and _sortOrder with the values already set. These values could have been updated by this class and the _payload needs to have them updated
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpdatePayload()
        ' Without a payload there is nothing to update.
        Dim keyword = Me.Payload
        If keyword IsNot Nothing Then
            keyword.QUAVOVEXKeywordID = Me.QUAVOVEXKeywordID
            keyword.GuidanceID = Me.GuidanceID
            keyword.SortOrder = Me.SortOrder
        End If
    End Sub

    Public ReadOnly Property Payload As Keyword
        Get
            Return DirectCast(_payload, Keyword)
        End Get
    End Property

    ''' <summary>
    ''' Make the keyword a component of the Calculation or Validate Model
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub MakeComponentKeyword()
        If Payload IsNot Nothing Then
            Payload.IsComponent = True
            Payload.KeywordValue = Nothing
        End If

        ' The action is recorded even when there is no payload.
        AddAction(RestructureKeywordActions.NowHasSubItems)
        _hasValue = False
    End Sub


    ''' <summary>
    ''' Remove component status to the keyword
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub RemoveComponentKeyword()
        If Payload IsNot Nothing Then
            Payload.IsComponent = False
        End If
        _hasValue = False
    End Sub

    Public Overrides Sub UnparkKeyword()
        If Me.Payload IsNot Nothing Then
            Me.Payload.KeywordStatus = Keyword.KeywordStatuses.Visible
        End If
        _isParked = False
        Me.AddAction(RestructureKeywordActions.Unparked)
    End Sub

    Public Overrides Sub ReAddKeyword()
        Me.AddAction(RestructureKeywordActions.Added)
    End Sub

    ''' <summary>
    ''' Create a New Payload based on the OfficeMaster this restructure keyword was initially derived from.
    ''' Retrieves the keyword information as a KeywordInfo object and copies the values to a newly created keyword
    ''' </summary>
    ''' <param name="parentEntity">Entity which will be the parent entity of the new keyword</param>
    ''' <remarks>All Editor Ids will be removed and replaced by a single AuthorEditorID. Each will be decloned from the OfficeMaster version</remarks>
    Public Overloads Sub ReAddKeyword(editorIDs As List(Of Guid), parentEntity As Entity, licenceInfo As LicenceInfo, IsAcceptAll As Boolean)
        'first reset the payload so the keyword is not trying to update
        If Me.Payload IsNot Nothing Then
            ' The old payload is removed before a replacement is fetched, so a failed fetch
            ' below leaves this object with no payload.
            Me.Payload.Remove(editorIDs, IsAcceptAll, True, True)
            'remove the payload since its reference has been removed from above and we need to create a new one
            _payload = Nothing
        End If

        ' The office master service is used only when restructuring from an office master and
        ' the parent entity has a non-empty OfficeMasterID. Every other case goes to the
        ' clause download service.
        Dim keywordInfo As KeywordInfo = Nothing
        Dim obfuscatedToken = LicensingManager.GetObfuscatedWebServiceToken(licenceInfo)

        'retrieve the keyword information
        If _isRestructureFromOfficeMaster AndAlso parentEntity.OfficeMasterID.HasValue AndAlso parentEntity.OfficeMasterID <> Guid.Empty Then
            Dim objOfficeMastersClient = New OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Try
                keywordInfo = objOfficeMastersClient.GetOfficeMasterKeywordForValidate(Me.KeywordId, parentEntity.OfficeMasterID.Value, False, obfuscatedToken)
                objOfficeMastersClient.Close()
            Catch
                objOfficeMastersClient.Abort()
                Throw
            End Try
        Else
            Dim objClauseDownloadClient = New ClauseDownloadServiceClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_ClauseDownloadService)
            Try
                keywordInfo = objClauseDownloadClient.GetKeywordForValidate(Me.KeywordId, obfuscatedToken)
                objClauseDownloadClient.Close()
            Catch
                objClauseDownloadClient.Abort()
                Throw
            End Try
        End If
        'create a new keyword
        Dim k = Keyword.CreateKeyword(parentEntity.ParentSpec)
        ' The service must return keyword info, because every assignment below reads from it.
        With k
            .Constraint = keywordInfo.Constraint
            .GuidanceID = keywordInfo.GuidanceID
            .HasSVals = keywordInfo.HasSVals
            .IsEditableByDefault = keywordInfo.IsEditableByDefault
            .KeywordName = keywordInfo.KeywordName
            .SelectionMode = keywordInfo.SelectionMode
            .SortOrder = keywordInfo.SortOrder
            .LastModifiedQUAVOVEXAuthorID = keywordInfo.LastModifiedQUAVOVEXAuthorID
            .LastModifiedQUAVOVEXEditorID = keywordInfo.LastModifiedQUAVOVEXEditorID
            .IsComponent = True

            .SourceKeywordID = keywordInfo.KeywordID
            ' Becomes Guid.Empty when the service returns no OfficeMasterID.
            .OfficeMasterID = keywordInfo.OfficeMasterID.GetValueOrDefault
            .AuthEnvID = keywordInfo.AuthEnvID
            .QUAVOVEXKeywordID = keywordInfo.QUAVOVEXKeywordID
            ' The type is matched by name. A name not in KeywordTypes makes Enum.Parse throw.
            .KeywordType = If(keywordInfo.KeywordType Is Nothing,
                              Keyword.KeywordTypes.Normal,
                              CType([Enum].Parse(GetType(Keyword.KeywordTypes), keywordInfo.KeywordType.ToString), Keyword.KeywordTypes))

            .ParentEntityID = parentEntity.EntityID
            ' Set only for a non-empty parent, so a top-level keyword keeps whatever parent
            ' value CreateKeyword gave it.
            If Me.ParentKeywordID <> Guid.Empty Then
                .ParentKeywordID = Me.ParentKeywordID
            End If
            ' The restructured order replaces the SortOrder taken from the service above.
            .SortOrder = Me.SortOrder
        End With

        'set the new payload value
        _payload = k
    End Sub
End Class
