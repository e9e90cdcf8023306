' Downloads one office master clause from the online office masters service, turns its compressed
' XML body into the entity and classification objects the importer uses, and hands them to
' ImportClause. DownloadOfficeMasterSync drives the flow: it fetches the compressed record and
' calls MapOfficeMasterInfoCompressedToEntityInfo. That mapper calls the shared
' MapOfficeMasterInfoCompressedToEntityClassificationItem and makes a second service call for
' source documents. The instance mapper also updates the importer's shared counter
' m_intOMTotalCount and ID list m_LstID on each call. Each service client is created per call and
' is closed, or aborted if faulted, in a Finally block.
#Region "Imports"

Imports DevComponents.DotNetBar.Controls
Imports ElteNex
Imports DorvaBex
Imports System.Text.RegularExpressions
Imports System.ServiceModel
Imports QUAVOVEXSpecificationUtil
Imports System.Xml.Linq
Imports ElteNex.QUAVOVEXOnlineService
Imports NorleZo
Imports QUAVOVEXSpecificationMisc
Imports QUAVOVEXLogging

#End Region

Partial Public Class clsClauseImporter

#Region "Office Master Download"

    ''' <summary>
    ''' Returns the local spec entity ID of the imported clause, or Nothing when any step throws.
    ''' The exception message is logged, not rethrown, so callers must check for Nothing.
    ''' </summary>
    Private Function DownloadOfficeMasterSync(ByVal objEntity As QUAVOVEXOnlineService.EntityClassificationItem,
                                                  ByVal objKeyword As Keyword,
                                                  ByRef objClauseLookup As ClauseImportLookup,
                                                  ByRef intItem As Integer,
                                                  intOfTotal As Integer,
                                                  bCheckOut As Boolean,
                                                  isStructural As Boolean,
                                                  objParentSystemID As Guid)
        Try
            ' Report
            m_objListener.Worker.ReportProgress(10, String.Format("Downloading clause {0}", objEntity.FriendlyNotation))

            ' A new client is opened for this single call and released in the Finally below
            ' whether or not the call succeeds.
            Dim objClient = New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim objOfficeMaster As QUAVOVEXOnlineService.OfficeMasterInfoCompressed
            Dim objEntityInfo As QUAVOVEXOnlineService.EntityInfo
            Dim WebToken = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)
            Try
                ' Office master editors get the record through the editor operation; other users
                ' get it through the plain by-ID operation.
                If m_objUserSpecification.IsOfficeMasterEditor Then
                    objOfficeMaster = objClient.GetOfficeMasterForEditor2(objEntity.ClauseID, True, WebToken, False)
                Else
                    objOfficeMaster = objClient.GetOfficeMasterByID2(objEntity.ClauseID, WebToken)
                End If
            Finally
                ' A faulted WCF channel cannot be closed cleanly, so it is aborted instead;
                ' calling Close on a faulted channel would throw and hide the original error.
                If objClient.State = CommunicationState.Faulted Then
                    objClient.Abort()
                Else
                    objClient.Close()
                End If
            End Try

            ' Mapping decompresses the body and makes a further service call, so failures there
            ' also land in the Catch below.
            objEntityInfo = MapOfficeMasterInfoCompressedToEntityInfo(objOfficeMaster)

            Dim objCurrentTag As QUAVOVEXNavigatorNodeTag
            ' The classification item sent with the office master is preferred; the one the caller
            ' passed in is used only when the server sent none.
            If objOfficeMaster._QUAVOVEXEntityClassificationItem IsNot Nothing Then
                objCurrentTag = GetClassificationItemInfo(objOfficeMaster._QUAVOVEXEntityClassificationItem)
            Else
                objCurrentTag = GetClassificationItemInfo(objEntity)
            End If

            Dim objStateWrapper = New UserStateWrapper(objKeyword, objEntity.LinkTitle, objCurrentTag)
            objStateWrapper.IsOfficeMaster = True
            ' The parent system ID is copied only when a non-empty Guid was supplied, otherwise
            ' the wrapper keeps its own value.
            If Not objParentSystemID = Nothing AndAlso Not objParentSystemID = Guid.Empty Then
                objStateWrapper.ParentSystemID = objParentSystemID
            End If
            ImportClause(objEntityInfo, objCurrentTag, objClauseLookup, True, bCheckOut, objStateWrapper, isStructural, False, Nothing, False)
            ' This reset happens on the success path only; if anything above throws, control jumps
            ' to the Catch and the flag keeps its current value.
            m_objUserSpecification.SuppressEmptyValueUpdate = False
            ' The result comes from the wrapper's ClauseInfo as it stands after ImportClause has
            ' run.
            Return objStateWrapper.ClauseInfo.LocalSpecEntityID

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            Return Nothing
        End Try
    End Function
#End Region

    ''' <summary>
    ''' The body is decompressed and parsed once into xclauseRoot, and most fields are copied from
    ''' its child elements, while the checkout, read-only and validation fields come straight from
    ''' the service object.
    ''' </summary>
    Public Function MapOfficeMasterInfoCompressedToEntityInfo(objOfficeMasterInfo As OfficeMasterInfoCompressed) As QUAVOVEXOnlineService.EntityInfo
        Dim xclauseRoot = XElement.Parse(Util.Compression.Decompress(objOfficeMasterInfo._CompressedBodyXml))
        ' Every call counts toward m_intOMTotalCount, even repeats, while m_LstID records each
        ' office master ID only once; mapping the same master twice gives a count of 2 and one
        ' list entry.
        m_intOMTotalCount += 1
        If Not m_LstID.Contains(objOfficeMasterInfo._OfficeMaster_ID) Then m_LstID.Add(objOfficeMasterInfo._OfficeMaster_ID)
        Dim objNewEntity As New QUAVOVEXOnlineService.EntityInfo
        With objNewEntity
            .EntityID = objOfficeMasterInfo._QUAVOVEX_ID

            ' A missing PrimaryClassificationItemID element yields Nothing, Guid.Parse then
            ' throws, and the whole mapping fails for that record.
            .EntityPrimaryClassificationItemID = Guid.Parse(xclauseRoot.<PrimaryClassificationItemID>.Value)

            .Notation = xclauseRoot.<Not>.Value

            .SortOrder = xclauseRoot.<SortOrder>.Value

            .BodyXml = xclauseRoot.<BodyXml>.Value
            .IdentifierTextValue = xclauseRoot.<IdentifierTextValue>.Value
            .IfcEntityID = xclauseRoot.<IfcEntityID>.Value
            .IfcGUID = xclauseRoot.<IfcGUID>.Value
            .IfcIdentifierName = xclauseRoot.<IfcIdentifierName>.Value
            .IfcIdentifierValue = xclauseRoot.<IfcIdentifierValue>.Value
            .GuidanceID = xclauseRoot.<guidanceID>.Value
            .CostGuidanceID = xclauseRoot.<CostGuidanceID>.Value
            .LastModifiedQUAVOVEXAuthorID = xclauseRoot.<LastModifiedQUAVOVEXAuthorID>.Value
            .LastModifiedQUAVOVEXEditorID = xclauseRoot.<LastModifiedQUAVOVEXEditorID>.Value

            .CreatedUserID = xclauseRoot.<CreatedUserID>.Value
            .LastModifiedUserID = xclauseRoot.<LastModifiedUserID>.Value

            .CurrentServerTime = objOfficeMasterInfo.CurrentServerTime

            Dim dateOut = New Date()

            If Date.TryParse(xclauseRoot.<LastModifiedDate>.Value, dateOut) Then .LastModifiedDate = dateOut
            If Date.TryParse(xclauseRoot.<BodyLastModifiedDate>.Value, dateOut) Then .LastModifiedDate = dateOut

            ' BodyLastModifiedDate is taken from the service record, not from the XML.
            .BodyLastModifiedDate = objOfficeMasterInfo._LastModifiedDate

            dateOut = New Date()
            If Date.TryParse(xclauseRoot.<createdDate>.Value, dateOut) Then .CreatedDate = dateOut


            .QUAVOVEXPublicationLabel = xclauseRoot.<QUAVOVEXPublicationLabel>.Value
            .AnnotationText = xclauseRoot.<AnnotationText>.Value
            ' FirstOrDefault returns Nothing when no type element exists, and reading Value from
            ' it then throws.
            .Type = xclauseRoot.<type>.FirstOrDefault.Value
            .Title = xclauseRoot.<title>.Value

            .QUAVOVEXPlusID = xclauseRoot.<QUAVOVEXPlusID>.Value

            .OfficeMasterID = objOfficeMasterInfo._OfficeMaster_ID

            Dim boolIsClassificationVisible As Boolean
            ' Booleans are assigned only when the text parses, so a missing or malformed element
            ' leaves the property at its default.
            If Boolean.TryParse(xclauseRoot.<IsClassificationVisible>.Value, boolIsClassificationVisible) Then
                .IsClassificationVisible = boolIsClassificationVisible
            End If

            .Suffix = xclauseRoot.<PInf>.<ClsSuf>.Value

            ' The classification item is mapped from the same record, which decompresses and
            ' parses the body a second time.
            .ClassificationItem = MapOfficeMasterInfoCompressedToEntityClassificationItem(objOfficeMasterInfo)

            If Boolean.TryParse(xclauseRoot.<IsHeading>.Value, boolIsClassificationVisible) Then .IsHeading = boolIsClassificationVisible

            .IsSchedule = False

            .OfficeMasterCheckedOutUserId = objOfficeMasterInfo._CheckedOutBy
            .OfficeMasterCheckedOutMachineName = objOfficeMasterInfo._CheckedOutMachineName
            .OfficeMasterCheckedOutTime = objOfficeMasterInfo._CheckedOutDate

            .OfficeMasterIsReadOnly = objOfficeMasterInfo._IsReadOnly
            .OfficeMasterLastQUAVOVEXValidatedDate = objOfficeMasterInfo._LastQUAVOVEXValidatedDate

            Dim objSourceDocuments As SourceDocumentInfo()

            ' A second service call per office master fetches its source documents, with the same
            ' close-or-abort handling as the download.
            Dim objClient = New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim WebToken = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

            Try
                objSourceDocuments = objClient.GetSourceDocumentsForOfficeMaster(objOfficeMasterInfo._OfficeMaster_ID, WebToken)
            Finally
                If objClient.State = CommunicationState.Faulted Then
                    objClient.Abort()
                Else
                    objClient.Close()
                End If
            End Try

            ' A null or empty result leaves SourceDocuments unassigned rather than setting an
            ' empty array.
            If objSourceDocuments IsNot Nothing AndAlso objSourceDocuments.Count > 0 Then .SourceDocuments = objSourceDocuments


            Dim lstKeywords As New List(Of KeywordInfo)

            ' Keywords are gathered first from the Pr children of every EBdyU element, then from
            ' those of every EBdy element, and the array keeps that order. Notation has already
            ' been set above and is passed to each call.
            For Each child As XElement In xclauseRoot.Descendants("EBdyU").<Pr>
                lstKeywords.AddRange(GenerateKeywordInfoFromXelement(child, objNewEntity.Notation, objOfficeMasterInfo, Nothing))
            Next

            For Each element In xclauseRoot.Descendants("EBdy").<Pr>
                lstKeywords.AddRange(GenerateKeywordInfoFromXelement(element, objNewEntity.Notation, objOfficeMasterInfo, Nothing))
            Next

            .Keywords = lstKeywords.ToArray()

        End With

        Return objNewEntity

    End Function
    ''' <summary>
    ''' Because this is Shared, it touches no importer counters, unlike the instance mapper. It
    ''' starts from the server's classification item when one is present and overwrites its fields
    ''' with values from the body XML.
    ''' </summary>
    Public Shared Function MapOfficeMasterInfoCompressedToEntityClassificationItem(objOMI As OfficeMasterInfoCompressed) As QUAVOVEXOnlineService.EntityClassificationItem

        Dim objEntity As New EntityClassificationItem

        If objOMI._QUAVOVEXEntityClassificationItem IsNot Nothing Then objEntity = objOMI._QUAVOVEXEntityClassificationItem

        Dim xclauseRoot = XElement.Parse(Util.Compression.Decompress(objOMI._CompressedBodyXml))

        With objEntity

            .IsOfficeMaster = True

            .ClauseID = objOMI._OfficeMaster_ID
            .ClauseNumber = objOMI._Clause_Number
            .EntitySortOrder = 0 'NOT SET
            .FriendlyNotationShort = ""
            .Group = xclauseRoot.<PInf>.<ClsG>.Value
            .GuidanceID = xclauseRoot.<guidanceID>.Value

            Dim bExpressionResult As Boolean
            If Boolean.TryParse(xclauseRoot.<IsClassificationVisible>.Value, bExpressionResult) Then
                .IsClassificationVisible = bExpressionResult
            End If

            .IsSchedule = False

            Dim dateExpressionResult As Date
            If Date.TryParse(xclauseRoot.<LastModifiedDate>.Value, dateExpressionResult) Then
                .LastModifiedDate = dateExpressionResult
            End If
            .QUAVOVEXPlusID = xclauseRoot.<QUAVOVEXPlusID>.Value
            .Notation = xclauseRoot.<Not>.Value
            .SubGroup = xclauseRoot.<PInf>.<ClsSG>.Value
            .Title = xclauseRoot.<title>.Value
            .Type = xclauseRoot.<type>.FirstOrDefault.Value
            .WorkSection = xclauseRoot.<PInf>.<ClsWS>.Value

            ' Group, subgroup and work section are joined with hyphens and the clause number
            ' follows a slash. Group A, SubGroup B, WorkSection C and clause 12 give A-B-C/12, and
            ' a missing element contributes an empty string, as in A--C/12.
            .FriendlyNotation = .Group & "-" & .SubGroup & "-" & .WorkSection & "/" & .ClauseNumber
            .LinkTitle = .Title

        End With

        Return objEntity

    End Function

End Class
