' Connects an editor user control to the specification object model. An Init method binds it to a
' specification and, for most editor types, one system, clause, classification item, schedule or
' preliminary entity, and records the editor type. The Get readers turn that target into XML for
' display and report read-only state from checkout fields. The Set methods write edited titles,
' keyword names and values, statuses and descriptions back to the model and save the structure.
' Object-model notifications from NotificationCentre are marshalled onto the invoking control's
' thread, filtered by specification and editor type, and re-raised as this class's own events so
' the editor can add, remove or refresh elements. An item sorter, built when the system or clause
' reader is fetched, tracks which entities are listed and where new ones are inserted; handlers
' that use it without a null check need that reader to have run first.
Imports DorvaBex
Imports ElteNex
Imports QuataLix
Imports QUAVOVEXSpecificationMisc
Imports LorneRen
Imports QUAVOVEXLogging
Imports Microsoft.XmlDiffPatch
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq

Partial Public Class ObjectModelManager
    Implements IDisposable

    ''' <summary>
    ''' The specification that every lookup and save goes through; each Init method sets it, and
    ''' NotificationReceived compares it with any "Specification" entry in incoming notifications.
    ''' </summary>
    Dim m_objSpec As Specification
    ''' <summary>
    ''' Set by InitForSystemEditor and replaced with a fresh lookup by GetSystemXMLReader;
    ''' PrimaryEntityID prefers it over the clause.
    ''' </summary>
    Dim m_objSystem As SystemEntity
    ''' <summary>
    ''' Holds the clause for the clause editor and the PreliminaryEntity for the work-section
    ''' editor, so clause-based paths such as the work-section XML wrapper and PrimaryEntityID serve
    ''' both.
    ''' </summary>
    Dim m_objClause As Entity
    ''' <summary>
    ''' Set by the ClassificationItem overload of InitForSchedule and by InitForWorkSection; the
    ''' work-section editor compares removed classification items and new entities' parent items
    ''' against it.
    ''' </summary>
    Dim m_objClassificationItem As ClassificationItem
    ''' <summary>
    ''' Only the Schedule overload of InitForSchedule sets this, so schedule title edits,
    ''' transposing and schedule refresh handling depend on that overload having been used.
    ''' </summary>
    Dim m_objSchedule As Schedule
    ''' <summary>
    ''' Target of Invoke in NotificationReceived; while it is Nothing every notification is dropped.
    ''' </summary>
    Dim m_objInvokeRef As Control
    ''' <summary>
    ''' Created by GetSystemXMLReader or GetClauseXMLReader from the same XDocument the editor
    ''' renders. The classification helpers cast it to ScopeEditorItemSorter, so in the scope editor
    ''' it has to be that type.
    ''' </summary>
    Dim m_objSorter As ItemSorter
    ''' <summary>
    ''' Supplies TechnicalContent for the service-level check in ServiceLevelDenied.
    ''' </summary>
    Dim m_objLicenceInfo As NorleZo.LicenceInfo
    ''' <summary>
    ''' Chooses the branch taken by AddEntity, the notification handlers, the guidance-note queries
    ''' and SetEntityStatus. Until an Init method runs it holds the enum's default member.
    ''' </summary>
    Dim m_objEditorType As ucOfficeMasterEditor.EditorTypes
    ''' <summary>
    ''' Set to True by the first Dispose call so that later calls skip the cleanup.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' Initializes a new instance of the ObjectModelManager class
    ''' </summary>
    ''' <param name="objInvokeRef">The control used for cross-thread calls</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal objInvokeRef As Control, objLicenceInfo As NorleZo.LicenceInfo)
        ' Registration happens before the control is stored, so a notification arriving in between
        ' is discarded by the Nothing check in NotificationReceived. The registration lasts until
        ' Dispose removes it.
        NotificationCentre.DefaultCentre.AddObserver(Me, AddressOf NotificationReceived)
        m_objInvokeRef = objInvokeRef
        m_objLicenceInfo = objLicenceInfo
    End Sub

    ''' <summary>
    ''' The system's ID wins when both are set. For the work-section editor the preliminary entity
    ''' held in m_objClause supplies the ID. For the scope, schedule and project-details editors
    ''' neither field is set and Guid.Empty is returned.
    ''' </summary>
    Public ReadOnly Property PrimaryEntityID As Guid
        Get
            Dim primaryID As Guid = Guid.Empty
            If Not m_objSystem Is Nothing Then
                primaryID = m_objSystem.EntityID
            ElseIf Not m_objClause Is Nothing Then
                primaryID = m_objClause.EntityID
            End If
            Return primaryID
        End Get
    End Property

#Region "Init"

    ''' <summary>
    ''' Only the specification and editor type are stored; the scope editor works from notifications
    ''' and the sorter rather than a single entity.
    ''' </summary>
    Friend Sub InitForScopeEditor(ByVal objSpecification As Specification)
        Me.m_objEditorType = ucOfficeMasterEditor.EditorTypes.Scope
        m_objSpec = objSpecification
    End Sub

    ''' <summary>
    ''' Initializes for UCs that display information about a system (i.e. the system editor).
    ''' </summary>
    ''' <param name="objSystem">The system the UC is editing</param>
    ''' <remarks>
    ''' This method should be called before any other methods are called by the UC.  i.e. at
    ''' UC initialization
    ''' </remarks>
    Friend Sub InitForSystemEditor(ByVal objSystem As SystemEntity)
        Me.m_objEditorType = ucOfficeMasterEditor.EditorTypes.System
        ' The specification is taken from the entity's ParentSpec, so objSystem must not be
        ' Nothing.
        Me.m_objSpec = objSystem.ParentSpec
        Me.m_objSystem = objSystem
    End Sub

    ''' <summary>
    ''' Initializes for the UCs that display information about a clause (i.e. the CEG UC).
    ''' </summary>
    ''' <param name="objClause">The clause the UC is editing</param>
    ''' <remarks>
    ''' This method should be called before any other methods are called by the UC.  i.e. at
    ''' UC initialization
    ''' </remarks>
    Friend Sub InitForClauseEditor(ByVal objClause As Entity)
        Me.m_objEditorType = ucOfficeMasterEditor.EditorTypes.Clause
        Me.m_objSpec = objClause.ParentSpec
        Me.m_objClause = objClause
    End Sub

    ''' <summary>
    ''' This overload stores the classification item but leaves m_objSchedule unset, so
    ''' schedule-specific paths such as title updates and schedule notifications behave as if there
    ''' were no schedule.
    ''' </summary>
    Friend Sub InitForSchedule(ByVal objClassificationItem As ClassificationItem)
        Me.m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule
        Me.m_objSpec = objClassificationItem.ParentSpec
        Me.m_objClassificationItem = objClassificationItem
    End Sub

    ''' <summary>
    ''' This overload stores the schedule itself, which enables SetScheduleTitle,
    ''' ScheduleTransposeToggle and the schedule branches of the notification handlers.
    ''' </summary>
    Friend Sub InitForSchedule(ByVal objSchedule As Schedule)
        Me.m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule
        Me.m_objSpec = objSchedule.ParentSpec
        Me.m_objSchedule = objSchedule
    End Sub

    Friend Sub InitForGeneralDetailsEditor(ByVal objSpecification As Specification)
        Me.m_objEditorType = ucOfficeMasterEditor.EditorTypes.ProjectDetails
        Me.m_objSpec = objSpecification
    End Sub

    Friend Sub InitForWorkSection(ByVal objPMEntity As PreliminaryEntity)
        Me.m_objEditorType = ucOfficeMasterEditor.EditorTypes.WorkSection
        Me.m_objSpec = objPMEntity.ParentSpec
        Me.m_objClause = objPMEntity
        ' The first classification item becomes the work section that AddEntity and
        ' HandleClassificationItemRemoved compare against; an entity with no classification items
        ' makes this index throw.
        Me.m_objClassificationItem = objPMEntity.GetClassificationItems()(0)
    End Sub

#End Region

#Region "Get"

    Friend Function GetSpecification() As Specification
        Return Me.m_objSpec
    End Function

    Friend Function GetSystemEntity() As SystemEntity
        Return Me.m_objSystem
    End Function

    Friend Function GetScopeXMLReader(ByRef lstSystemEntityIDs As List(Of Guid)) As XmlReader
        Return Nothing
    End Function

    ''' <summary>
    ''' bIsReadOnly is in/out: True on entry means the caller already wants read-only. False on
    ''' entry asks for an editable view, and it comes back True if someone else holds the checkout.
    ''' Nothing is returned when no specification or system has been set.
    ''' </summary>
    Friend Function GetSystemXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        If Not Me.m_objSpec Is Nothing AndAlso Not Me.m_objSystem Is Nothing Then
            If Not Me.m_objSystem Is Nothing Then
                ' The stored reference is swapped for the instance the specification currently
                ' holds under the same ID; if the lookup finds nothing, the existing reference is
                ' kept.
                Dim objTempEnt As Entity = Me.m_objSpec.GetEntityByID(Me.m_objSystem.EntityID)
                If Not objTempEnt Is Nothing Then
                    Me.m_objSystem = objTempEnt
                End If
                If Not bIsReadOnly Then
                    ' Validate information is requested only for editable views. In read-only mode
                    ' the flag is left as it was rather than cleared.
                    Me.m_objSystem.IncludeValidateInfo = True
                End If
                Dim xDoc As XDocument = Me.m_objSystem.GetSystemXML()
                'Load me up a ItemSorter for our entity
                Me.m_objSorter = New OMSystemEditorItemSorter(Me.m_objSystem, xDoc)
                If Not bIsReadOnly Then
                    ' The checkout test runs only for an editable request. For example, if the
                    ' caller passes False and the document's checkout fields name another user or
                    ' another machine, the caller gets back True and shows the system read-only.
                    bIsReadOnly = IsCheckedOut(xDoc)
                End If
                Return xDoc.CreateReader()
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same flow as GetSystemXMLReader but for the clause: re-resolve by ID, request validate info
    ''' only when editable, build the sorter from the clause's XML, then apply the checkout test.
    ''' </summary>
    Friend Function GetClauseXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        If Not Me.m_objSpec Is Nothing AndAlso Not Me.m_objClause Is Nothing Then
            If Not Me.m_objClause Is Nothing Then
                Dim objTempEnt As Entity = Me.m_objSpec.GetEntityByID(Me.m_objClause.EntityID)
                If Not objTempEnt Is Nothing Then
                    Me.m_objClause = objTempEnt
                End If
                If Not bIsReadOnly Then
                    Me.m_objClause.IncludeValidateInfo = True
                End If

                Dim xDoc As XDocument = Me.m_objClause.GetSystemXML()
                'Load me up a ItemSorter for our entity
                Me.m_objSorter = New OMSystemEditorItemSorter(Me.m_objClause, xDoc)
                If Not bIsReadOnly Then
                    bIsReadOnly = IsCheckedOut(xDoc)
                End If
                Return xDoc.CreateReader()
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    Private Function ServiceLevelDenied(ByVal xDocument As XDocument) As Boolean
        Try
            ' Reads serviceLevel from the first Ent under Ents and asks ServiceLevelUtil whether
            ' the licence's technical content covers it; the result is the inverse of that answer.
            Dim serviceLevel As Integer = CInt(xDocument.Root.<Ents>.<Ent>.FirstOrDefault().<serviceLevel>.Value)

            Return Not NorleZo.ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, serviceLevel, True)
        Catch ex As Exception
            ' A missing element, an unconvertible value or a failure in the service-level check is
            ' logged and reported as not denied.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        End Try
    End Function

    Private Function IsCheckedOut(ByVal xDocument As XDocument) As Boolean
        Try
            ' Missing PInf or checkout elements yield Nothing from Value, which the emptiness test
            ' below treats as not checked out.
            Dim strCheckedOutUserId As String = xDocument.Root.<PInf>.<checkedOutUserId>.Value
            Dim strCheckedOutMachine As String = xDocument.Root.<PInf>.<checkedOutMachine>.Value

            ' A checkout counts only when both user and machine are recorded. It then blocks
            ' editing if either differs: the same user on another machine, or another user on this
            ' machine, both return True.
            If Not String.IsNullOrEmpty(strCheckedOutUserId) And Not String.IsNullOrEmpty(strCheckedOutMachine) Then
                If strCheckedOutUserId <> UserUtility.LoggedInUserID Or strCheckedOutMachine <> Environment.MachineName Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            ' Any error is logged and treated as not checked out, so the view stays editable.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        End Try
    End Function

    Friend Function GetScheduleXMLReader(ByRef bIsReadOnly As Boolean, Optional ByVal bCheckOut As Boolean = True) As XmlReader
        Return Nothing
    End Function

    Friend Function GetWorkSectionXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        Dim xDoc As XDocument

        ' The wrapper is Nothing when the guidance ID has fewer than three underscore-separated
        ' parts, and the caller then gets no reader. Unlike the system and clause readers, this
        ' path builds no sorter and leaves IncludeValidateInfo untouched.
        xDoc = GetWorksectionXMLWrapperForPMEntity()
        If xDoc Is Nothing Then
            Return Nothing
        End If

        If Not bIsReadOnly Then
            bIsReadOnly = IsCheckedOut(xDoc)
        End If
        Return xDoc.CreateReader()
    End Function

    Private Function GetWorksectionXMLWrapperForPMEntity() As XDocument
        Dim lTitle As String()

        'e.g. Common_C_45121
        lTitle = Me.m_objClause.GuidanceID.Split("_"c)
        ' A guidance ID such as "Common_C_45121" splits into three parts used below for ClsG,
        ' ClsSG and ClsWS. Any parts beyond the third are ignored, so "A_B_C_D" is treated as A,
        ' B, C.
        If lTitle.Count < 3 Then
            Return Nothing
        End If

        Dim contractTitle As String = String.Empty
        ' The contract title stays empty when BodyXml is Nothing. "-1" maps to "Common", and any
        ' other value is looked up by code through the online SuggestedValues service. A service
        ' failure yields the placeholder text instead of aborting the page.
        If Not Me.m_objClause.BodyXml Is Nothing Then
            If Me.m_objClause.BodyXml.Equals("-1") Then
                contractTitle = "Common"
            Else
                Try
                    contractTitle = (New QUAVOVEXOnlineService.SuggestedValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedValues)).ReturnSuggestedContractForCode(Me.m_objClause.BodyXml).ContractName
                Catch ex As Exception
                    contractTitle = "(Unable to get contract title)"
                End Try
            End If

        End If

        ' The page is built with xmlns="" so its elements have no namespace and IsCheckedOut can
        ' find PInf by plain name. The checkout fields are copied from the entity, with Nothing
        ' written as empty text and the time in the general "G" format. Notation is written twice,
        ' joined by underscores ("Common_C_45121") and by hyphens ("Common-C-45121"), and the
        ' entity's own XML goes under Ents.
        Dim o As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", Nothing), Nothing)
        With o
            .Add(<QUAVOVEXPage xmlns="">
                         <PInf>
                             <Tpe>WORKSECTION</Tpe>
                             <ClsG><%= lTitle(0) %></ClsG>
                             <ClsSG><%= lTitle(1) %></ClsSG>
                             <ClsWS><%= lTitle(2) %></ClsWS>
                             <Ttl><%= Me.m_objClause.Title %></Ttl>
                             <checkedOutUserId><%= If(String.IsNullOrEmpty(Me.m_objClause.CheckedOutUserId), String.Empty, Me.m_objClause.CheckedOutUserId) %></checkedOutUserId>
                             <checkedOutTime><%= If(Me.m_objClause.CheckedOutTime Is Nothing, "", Me.m_objClause.CheckedOutTime.Value.ToString("G")) %></checkedOutTime>
                             <checkedOutMachine><%= If(String.IsNullOrEmpty(Me.m_objClause.CheckedOutMachine), String.Empty, Me.m_objClause.CheckedOutMachine) %></checkedOutMachine>
                         </PInf>
                         <Not><%= lTitle(0) & "_" & lTitle(1) & "_" & lTitle(2) %></Not>
                         <CawsNot><%= lTitle(0) & "-" & lTitle(1) & "-" & lTitle(2) %></CawsNot>
                         <GncID><%= lTitle(0) & "_" & lTitle(1) & "_" & lTitle(2) %></GncID>
                         <PMContract><%= contractTitle %></PMContract>
                         <Ents><%= Me.m_objClause.GetXML %></Ents>
                     </QUAVOVEXPage>)
        End With

        Return o
    End Function

    Friend Function GetProjectDetailsXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader

        Return Nothing
    End Function

    Friend Function GetEmptyProjectDetailsXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        Dim xEmptyProjectInfo As XDocument

        ' An editable request uses the checkout-taking variant of the empty project info. The
        ' checkout fields are still checked afterwards, so the view comes back read-only if
        ' another user or machine holds the item. m_objSpec must be set, because it is used
        ' without a null check.
        If bIsReadOnly = False Then
            xEmptyProjectInfo = Me.m_objSpec.GetEmptyProjectInfoXMLAndCheckout
        Else
            xEmptyProjectInfo = Me.m_objSpec.GetEmptyProjectInfoXML
        End If

        If Not bIsReadOnly Then
            bIsReadOnly = IsCheckedOut(xEmptyProjectInfo)
        End If

        Return xEmptyProjectInfo.CreateReader()

    End Function

    Friend Function GetContractInfoXMLReader(ByRef bIsReadOnly As Boolean) As XmlReader
        Try
            If Not m_objSpec Is Nothing Then
                ' bIsReadOnly is passed into GetXML and afterwards may be raised to True by the
                ' checkout test. Any exception is logged and Nothing is returned, as it is when no
                ' specification is set.
                Dim xContractInfo As XDocument = m_objSpec.ContractViewModel().GetXML(bIsReadOnly)

                If Not bIsReadOnly Then
                    bIsReadOnly = IsCheckedOut(xContractInfo)
                End If

                Return xContractInfo.CreateReader()
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try

        Return Nothing
    End Function

#End Region

#Region "Events and Things"

#Region "Specification level events"

    Public Delegate Sub SpecificationStageChangedEventHandler(ByVal objEntities() As Entity, ByVal objKeywords() As Keyword)
    Public Event SpecificationStageChanged As SpecificationStageChangedEventHandler

#End Region

#Region "Entity Events"

    Public Delegate Sub UpdateEntityEventHandler(ByVal strGUID As String, ByVal objEntity As Entity, ByVal bStatusChanged As Boolean)
    ''' <summary>
    ''' Raised by AddEntity, AddClassificationItem and the link-removed handler with a reader
    ''' positioned on the new element, its ID and the ID returned by the sorter's insertion-point
    ''' lookup.
    ''' </summary>
    Public Delegate Sub AddItemEventHandler(ByVal elemXML As XmlReader, ByVal strElementID As String, ByVal strPrevElementID As String, ByVal objElementType As ucOfficeMasterEditor.ElementTypes, ByVal replaceIfExists As Boolean)
    ''' <summary>
    ''' intBulletOverrider receives KeywordAdded's depth offset: -1 for a top-level keyword, 2 for a
    ''' child and 3 for a grandchild.
    ''' </summary>
    Public Delegate Sub AddKeywordItemEventHandler(ByVal objKeyword As Keyword, ByVal elemXML As XmlReader, ByVal strElementID As String, ByVal strPrevElementGuid As String, ByVal strEntityID As String, ByVal intBulletOverrider As Integer)
    Public Delegate Sub RemoveEntityElementEventHandler(ByVal id As String, ByVal objUserInfo As Hashtable)
    Public Delegate Sub RemoveClassificationItemElementEventHandler(ByVal strNotation As String)
    Public Delegate Sub RemoveKeywordEventHandler(ByVal id As String)
    Public Delegate Sub UpdatedKeywordEventHandler(ByVal keyword As Keyword, ByVal isStatusChanged As Boolean, ByVal isComponentChanged As Boolean)
    Public Delegate Sub SystemDeletedEventHandler(ByVal sender As Object, ByVal objSystem As SystemEntity)
    Public Delegate Sub ScheduleDeletedEventHandler(ByVal sender As Object, ByVal objSchedule As Schedule)
    Public Delegate Sub WorkSectionDeletedEventHandler(ByVal sender As Object, ByVal objWorkSection As ClassificationItem)
    ''' <summary>
    ''' Raised by SetEntityKeywordValue when the args report a change that is not simple; a
    ''' subscriber that sets Cancelled on the args makes that method return False.
    ''' </summary>
    Public Delegate Sub ComplicatedKeywordUpdateEventHandler(ByVal sender As Object, ByVal e As QUAVOVEXSuperBoxResultEventArgs)
    Public Delegate Sub UpdateRelationshipKeywordsEventHandler(ByVal sender As Object, ByVal objUserInfo As Hashtable)
    Public Delegate Sub RefreshScheduleEventHandler(ByVal sender As Object, ByVal objUserInfo As Hashtable)
    Public Delegate Sub UpdatedEntityScheduleLinkEventHandler(ByVal objSLI As ScheduleLinkInfo)
    Public Delegate Sub KeywordMovedUpDownEventHandler(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
    Public Delegate Sub KeywordPromoteDemoteEventHandler(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
    Public Delegate Sub DrawingAndDocumentDeletedEventHandler(ByVal objSender As Object, ByVal objUserInfo As Hashtable)

    Public Event UpdateEntity As UpdateEntityEventHandler
    Public Event AddItem As AddItemEventHandler
    Public Event AddKeywordItem As AddKeywordItemEventHandler
    Public Event RemoveEntityElement As RemoveEntityElementEventHandler
    Public Event RemoveClassificationItemElement As RemoveClassificationItemElementEventHandler
    Public Event RemoveKeyword As RemoveKeywordEventHandler
    Public Event UpdatedKeyword As UpdatedKeywordEventHandler

    Public Event SystemDeleted As SystemDeletedEventHandler
    Public Event ScheduleDeleted As ScheduleDeletedEventHandler
    Public Event WorkSectionDeleted As WorkSectionDeletedEventHandler
    Public Event ComplicatedKeywordUpdate As ComplicatedKeywordUpdateEventHandler
    Public Event UpdateRelationshipKeywords As UpdateRelationshipKeywordsEventHandler
    Public Event RefreshSchedule As RefreshScheduleEventHandler
    Public Event UpdatedEntityScheduleLink As UpdatedEntityScheduleLinkEventHandler
    Public Event KeywordMovedUpDown As KeywordMovedUpDownEventHandler
    Public Event KeywordPromoteDemote As KeywordPromoteDemoteEventHandler
    Public Event DrawingAndDocumentDeleted As DrawingAndDocumentDeletedEventHandler

#End Region

#Region "Validation events"

    Public Delegate Sub ValidateChangedEventHandler(ByVal bIsParkStatusChange As Boolean)
    Public Delegate Sub ValidateSuppressedEventHandler()
    Public Delegate Sub ClauseSwitchToUserEventHandler(ByVal sender As Object)
    Public Delegate Sub KeywordSwitchToUserEventHandler(ByVal sender As Object)
    Public Delegate Sub ValidateAcceptRejectEventHandler(ByVal sender As Object)
    Public Delegate Sub KeywordAcceptChangeEventHandler(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
    Public Delegate Sub ClauseAcceptChangeEventHandler(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
    Public Delegate Sub ClauseRejectAddEventHandler(ByVal objSender As Object, ByVal objUserInfo As Hashtable)

    Public Event ValidateChanged As ValidateChangedEventHandler
    Public Event ValidateSuppressed As ValidateSuppressedEventHandler
    Public Event ClauseSwitchToUser As ClauseSwitchToUserEventHandler
    Public Event KeywordSwitchToUser As KeywordSwitchToUserEventHandler
    Public Event ValidateAcceptReject As ValidateAcceptRejectEventHandler
    Public Event KeywordAcceptChange As KeywordAcceptChangeEventHandler
    Public Event ClauseAcceptChange As ClauseAcceptChangeEventHandler
    Public Event ClauseRejectAdd As ClauseRejectAddEventHandler

#End Region

#End Region

#Region "Set"

    ''' <summary>
    ''' Dispatches one edit from the editor by UpdatedItemType. objData carries "EntID", "GUID",
    ''' "data" and optionally "innerText", and may receive "oldData" for the caller. Unknown types
    ''' and any exception give False, and exceptions are logged.
    ''' </summary>
    Friend Function EditorItemUpdated(ByVal UpdatedItemType As String, ByVal objData As Hashtable, Optional ByRef boolUpdateKeyword As Boolean = False) As Boolean
        Dim bResult As Boolean
        Dim objEnt As Entity = Nothing
        Dim objKeyword As Keyword
        Dim objClassificationItem As ClassificationItem
        Dim isEntityWithoutBookMark As Boolean = False

        Try
            If Not objData Is Nothing AndAlso objData.ContainsKey("EntID") Then
                Dim entityId As Guid
                ' An unparsable EntID leaves Guid.Empty, so no lookup happens and objEnt stays
                ' Nothing for the keyword cases below, whose calls on it then fail into the Catch.
                Guid.TryParse(objData("EntID"), entityId)
                If entityId <> Guid.Empty Then
                    objEnt = m_objSpec.GetEntityByID(entityId)
                End If
                'The first content source ends up with uneven Id and Alias XML and screws up things when it gets propagated.
                If Not objEnt Is Nothing AndAlso Not objEnt.IsOfficeMaster Then
                    ' The flag records that a Begin notification was posted, so the Finally block
                    ' posts the matching End even after an early Return or an exception.
                    isEntityWithoutBookMark = True
                    Dim objUserInfo = New Hashtable
                    objUserInfo.Add("Specification", m_objSpec)
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.BeginOfficeMasterUpdate", Nothing, objUserInfo)
                End If
            End If

            Select Case UpdatedItemType
                Case "EntityTitle"
                    ' The title case looks the entity up again by "GUID", so "EntID" is not needed
                    ' here. A malformed GUID throws and the result stays False.
                    objEnt = Me.m_objSpec.GetEntityByID(Guid.Parse(objData("GUID")))
                    bResult = SetEntityTitle(objEnt, objData)
                Case "ClassificationUniversalKeyword"
                    ' Editor element IDs for the universal description end in "_U_Des"
                    ' (AddClassificationItem builds them that way), so stripping it leaves the
                    ' notation used for the lookup.
                    objClassificationItem = Me.m_objSpec.GetClassificationItemByCawsNotation(objData("GUID").Replace("_U_Des", ""))
                    bResult = SetClassificationUniversalKeyWord(objClassificationItem, objData)
                Case "KeywordValue"
                    If m_objEditorType = ucOfficeMasterEditor.EditorTypes.ProjectDetails Then
                        Return ProjectDetailsItemUpdated(UpdatedItemType, objData)
                    Else
                        objKeyword = objEnt.GetKeywordByID(Guid.Parse(objData("GUID")))

                        If Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                            Dim strValue As String = Nothing
                            ' The stored value is normalised before it is compared: whitespace
                            ' between tags is removed, so "<Txt>\n  <b/>" becomes "<Txt><b/>", and
                            ' the exact texts missing="True" and bExists="true" are dropped. An
                            ' equal result means nothing changed, and True is returned without
                            ' saving.
                            Dim objRegex As New System.Text.RegularExpressions.Regex(">\s*<")

                            strValue = objRegex.Replace(objKeyword.KeywordValue, ">" + "<")

                            strValue = strValue.Replace(" missing=""True""", "")     ' RemoveMissing
                            strValue = strValue.Replace(" bExists=""true""", "")   ' RemoveBExists
                            If Not String.IsNullOrEmpty(strValue) Then
                                ' Adding "oldData" throws if the caller already put that key in
                                ' objData; the update is then logged and returns False.
                                objData.Add("oldData", XElement.Parse(strValue))
                            End If

                            If Not objData("data") Is Nothing Then
                                If strValue = objData("data").InnerXML Then
                                    Return True
                                End If
                            Else
                                ' This should never happen.
                                If objKeyword.KeywordValue = Nothing OrElse String.IsNullOrEmpty(objKeyword.KeywordValueInnerText) Then
                                    Return True
                                End If
                            End If
                        End If

                        ' Identifier keywords and the "U_Tpe" keyword go through
                        ' SetKeywordIdentifierValue, which refuses a suffix already used by
                        ' another clause. Every other keyword goes through SetEntityKeywordValue.
                        If objKeyword.IsIdentifier OrElse objKeyword.GuidanceID = "U_Tpe" Then
                            bResult = SetKeywordIdentifierValue(objEnt, objKeyword, objData)
                        Else
                            bResult = SetEntityKeywordValue(objEnt, objKeyword, objData)
                        End If

                        If bResult AndAlso objKeyword.IsIdentifier Then
                            Dim innerText As String
                            innerText = String.Empty
                            If objData.ContainsKey("innerText") Then
                                innerText = objData("innerText")
                            End If

                            ' After a successful identifier save the clause suffix is rebuilt from
                            ' the editor's "innerText", or cleared when that key is absent.
                            UpdateClauseSuffix(objEnt, objKeyword.GuidanceID, innerText)
                        End If
                    End If
                Case "KeywordName"
                    objKeyword = objEnt.GetKeywordByID(Guid.Parse(objData("GUID")))
                    ' boolUpdateKeyword is passed through by reference so the caller learns when
                    ' SetEntityKeywordName normalised a known name.
                    bResult = SetEntityKeywordName(objEnt, objKeyword, objData, boolUpdateKeyword)
                Case "ScheduleTitle"
                    ' A schedule title is applied only when this manager holds a schedule whose ID
                    ' matches "GUID"; otherwise the result stays False.
                    If Not Me.m_objSchedule Is Nothing AndAlso Me.m_objSchedule.ScheduleID.Equals(Guid.Parse(objData("GUID"))) Then
                        bResult = SetScheduleTitle(Me.m_objSchedule, objData)
                    End If
                Case Else
                    bResult = False
            End Select
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        Finally
            If isEntityWithoutBookMark Then
                'The first content source ends up with uneven Id and Alias XML and screws up things when it gets propagated.
                Dim objUserInfo = New Hashtable
                objUserInfo.Add("Specification", m_objSpec)
                NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.EndOfficeMasterUpdate", Nothing, objUserInfo)
            End If
        End Try

        Return bResult
    End Function

    Friend Function ProjectDetailsItemUpdated(ByVal UpdatedItemType As String, ByVal objData As Hashtable) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Newlines become spaces, the text is trimmed and cut to 255 characters, and "U_Tpe" suffixes
    ''' get "type " prepended after the cut, so they can reach 260. For example "  Steel\r\nframe "
    ''' becomes "Steel frame", or "type Steel frame" for U_Tpe. An empty value is stored as it is,
    ''' with no prefix.
    ''' </summary>
    Friend Sub UpdateClauseSuffix(ByVal objEntity As Entity, ByVal strKeywordGuidanceID As String, ByVal strSuffixText As String)
        Cursor.Current = Cursors.WaitCursor

        If Not String.IsNullOrEmpty(strSuffixText) Then
            strSuffixText = strSuffixText.Replace(vbCrLf, " ")
            strSuffixText = strSuffixText.Trim()
            If strSuffixText.Length > 255 Then
                strSuffixText = strSuffixText.Substring(0, 255)
            End If

            If strKeywordGuidanceID = "U_Tpe" Then
                strSuffixText = "type " & strSuffixText
            End If
        End If
        objEntity.Suffix = strSuffixText

        ' The entity is updated and the structure saved right away, so every caller of this method
        ' persists the suffix.
        objEntity.Update()
        objEntity.ParentSpec.SaveListManager.SaveStructure()

        Cursor.Current = Cursors.Default
    End Sub

    Friend Function SetEntityKeywordName(ByVal objEntity As Entity, ByVal objKeyword As Keyword, ByVal objData As Hashtable,
                                         Optional ByRef boolUpdateKeyword As Boolean = False) As Boolean
        Try
            'Cast the fragment for the new data out of the objData
            Dim strNewData As String = objData("data")

            If String.IsNullOrEmpty(strNewData) Then
                Return False
            End If

            ' One trailing colon from the editor label is dropped, so "Manufacturer:" becomes
            ' "Manufacturer"; a lone ":" then becomes empty and is rejected like blank input.
            If strNewData.EndsWith(":") Then
                strNewData = strNewData.Substring(0, strNewData.Length - 1)
            End If

            If String.IsNullOrEmpty(strNewData) Then
                Return False
            End If

            ' Three names are matched case-insensitively, rewritten to canonical casing and given
            ' a fixed AuthEnvID. "Manufacturer" and "Supplied by" apply only to non-system
            ' entities, and "System manufacturer" applies only to system entities.
            ' boolUpdateKeyword tells the caller the name was normalised.
            If objEntity.Type <> Entity.enumEntityType.System AndAlso String.Compare(strNewData, "Manufacturer", True) = 0 Then
                objKeyword.AuthEnvID = "30"
                strNewData = "Manufacturer"
                '''The uneven XML problem hits us here and there's a case-sensitive compare up the line which we need to circumvent.
                boolUpdateKeyword = True
            ElseIf objEntity.Type <> Entity.enumEntityType.System AndAlso String.Compare(strNewData, "Supplied by", True) = 0 Then
                objKeyword.AuthEnvID = "20260"
                strNewData = "Supplied by"
                boolUpdateKeyword = True
            ElseIf objEntity.Type = Entity.enumEntityType.System AndAlso
                String.Compare(strNewData, "System manufacturer", True) = 0 Then
                objKeyword.AuthEnvID = "1"
                strNewData = "System manufacturer"
                boolUpdateKeyword = True
            End If

            objKeyword.KeywordName = strNewData

            objKeyword.Update()
            objKeyword.ParentSpec.SaveListManager.SaveStructure()

            ''' Update the object model.
            objData("data") = strNewData

            Return True
        Catch ex As Exception
            ' Failures are logged and also shown to the user with the stack trace before returning
            ' False.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            MessageBox.Show("Error updating clause item: " & ex.Message & vbCrLf & ex.StackTrace,
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' There are three paths. New data with nothing stored is saved directly. No new data over
    ''' a stored value is a clear. Both present are diffed. Clearing and changing may remove
    ''' linked clauses, so those go through QUAVOVEXSuperBoxResultEventArgs and may need
    ''' ComplicatedKeywordUpdate subscribers.
    ''' </summary>
    Friend Function SetEntityKeywordValue(ByVal objEntity As Entity, ByVal objKeyword As Keyword, ByVal objData As Hashtable) As Boolean
        Try
            'Cast the fragment for the new data out of the objData
            Dim objNewData As XmlDocumentFragment = CType(objData("data"), XmlDocumentFragment)

            ' No new data over an empty stored value is not a change, so True is returned and
            ' nothing is saved.
            If objNewData Is Nothing AndAlso String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                Return True
            End If

            'Sets up an event arg so that we can check whether we should do a "simple" update.
            'e.g. no clause dependency changes
            If objNewData Is Nothing Then
                Dim xElem As XElement
                xElem = XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)

                ' Every RlEnt id in the stored value is a clause link that clearing would drop;
                ' GetClausesToRemove turns those ids into the clauses the args will propose
                ' removing.
                Dim RlCls As List(Of String) = (From f As XElement In xElem.Descendants(XName.Get("RlEnt", "")) Select f.@id).ToList()
                Dim QUAVOVEXPlus As List(Of String)
                Dim objResult As QUAVOVEXSuperBoxResultEventArgs

                objResult = New QUAVOVEXSuperBoxResultEventArgs(objKeyword, Nothing)

                objResult.ClausesToRemove = Entity.GetClausesToRemove(m_objSpec, RlCls.ToArray())
                objResult.ClauseLinksToRemove = RlCls.ToArray()
                objResult.KeywordSelectionMode = 0

                ' Man ids are passed only when at least one exists. Otherwise
                ' QUAVOVEXPlusDataToRemove keeps its default.
                QUAVOVEXPlus = (From f As XElement In xElem.Descendants(XName.Get("Man", "")) Select f.@id).ToList()

                If QUAVOVEXPlus.Count >= 1 Then
                    objResult.QUAVOVEXPlusDataToRemove = QUAVOVEXPlus.ToArray()
                End If

                If objResult.SimpleChange = True Then
                    'Simple update
                    Cursor.Current = Cursors.WaitCursor

                    '''Empty the KeywordValue as soon as possible in the scope editor to deal with the memory leak issue.
                    If objKeyword.KeywordValue <> "<Txt />" Then
                        objKeyword.KeywordValue = Nothing
                        objKeyword.SelectionMode = 0
                        objKeyword.Update()
                    End If

                    Cursor.Current = Cursors.Default
                Else
                    RaiseEvent ComplicatedKeywordUpdate(Me, objResult)

                    ' On cancel the stored value is recorded as "oldData", unless
                    ' EditorItemUpdated already recorded it, so the caller can restore the editor.
                    If objResult.Cancelled Then
                        If Not objData.ContainsKey("oldData") Then
                            objData.Add("oldData", XElement.Parse(objKeyword.KeywordValue))
                        End If
                        Return False
                    End If
                End If

                Return True
            ElseIf Not objNewData Is Nothing AndAlso Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                'We're got a bit of a complicated situation here, we need to compare the item for equality
                'If the item is equal, we can just return TRUE, as nothing has changed
                'If the item is not equal we have to do the long hand evaluation to see what changed
                Dim xCurrent As XElement = XElement.Parse(objKeyword.KeywordValue)
                Dim xNew As XElement = XElement.Parse(objNewData.OuterXml)

                Dim xDiffgram As New XDocument

                If Not objData.ContainsKey("oldData") Then
                    objData.Add("oldData", xCurrent)
                End If

                Dim isEqual As Boolean

                Dim objResult As QUAVOVEXSuperBoxResultEventArgs

                Using objWriter As XmlWriter = xDiffgram.CreateWriter
                    ' XmlDiff compares new against current, ignoring comments and whitespace, and
                    ' writes a diffgram into xDiffgram. Equal values skip everything below and
                    ' return True without saving.
                    isEqual = New XmlDiff(XmlDiffOptions.IgnoreComments Or XmlDiffOptions.IgnoreWhitespace).Compare(xNew.CreateReader(), xCurrent.CreateReader(), objWriter)
                    objWriter.Flush()
                End Using

                If Not isEqual Then

                    Dim lstClauseGuidances As New List(Of String)

                    ' Clause links come from two places in the diffgram: RlEnt elements carried in
                    ' it and xmldiff add nodes named RlEnt. For the latter, the value of the first
                    ' child add node named id is taken as the link.
                    lstClauseGuidances.AddRange((From f In xDiffgram.Descendants(XName.Get("RlEnt", ""))
                                                 Select f.@id).ToArray())

                    Dim ClausesNeedToBeRestructured As IEnumerable(Of XElement) =
                        From f In xDiffgram.Descendants(XName.Get("add", "http://schemas.microsoft.com/xmltools/2002/xmldiff"))
                        Where f.@name = "RlEnt"

                    For Each cls As XElement In ClausesNeedToBeRestructured.ToList()
                        Dim strClauseID As String =
                            (From f As XElement In cls.Elements(XName.Get("add", "http://schemas.microsoft.com/xmltools/2002/xmldiff"))
                             Where f.@name = "id").Value

                        lstClauseGuidances.Add(strClauseID)
                    Next

                    objResult = New QUAVOVEXSuperBoxResultEventArgs(objKeyword, xNew)
                    objResult.ClausesToRemove = Entity.GetClausesToRemove(m_objSpec, lstClauseGuidances.ToArray())
                    objResult.ClauseLinksToRemove = lstClauseGuidances.ToArray()

                    Dim specChangesInKeywordValue = xDiffgram.Descendants(XName.Get("add", "http://schemas.microsoft.com/xmltools/2002/xmldiff")) _
                                .Where(Function(f) f.@name = "Spc")

                    ' If the diff adds an Spc element, both the args and the keyword are forced to
                    ' selection mode 0 before the simple or complicated path is chosen.
                    If specChangesInKeywordValue.Any() Then

                        '''Suggested value keyword always uses data fro the office master.
                        objResult.KeywordSelectionMode = 0
                        objKeyword.SelectionMode = 0
                    End If

                    If objResult.SimpleChange = True Then
                        'Simple update
                        Cursor.Current = Cursors.WaitCursor

                        ' A simple change stores the new fragment's markup directly; a complicated
                        ' one leaves the saving to ComplicatedKeywordUpdate subscribers.
                        objKeyword.KeywordValue = objNewData.OuterXml
                        objKeyword.Update()

                        Cursor.Current = Cursors.Default
                    Else
                        RaiseEvent ComplicatedKeywordUpdate(Me, objResult)

                        If objResult.Cancelled Then
                            Return False
                        End If
                    End If
                End If
                Return True
            Else
                ' Only reached when new data exists and nothing is stored yet; the value is saved
                ' and the structure persisted with no diff.
                objKeyword.KeywordValue = objNewData.OuterXml
                objKeyword.Update()
                objKeyword.ParentSpec.SaveListManager.SaveStructure()

                Return True
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            MessageBox.Show("Error updating clause item: " & ex.Message & vbCrLf & ex.StackTrace,
                            Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Evaluates a keyword change the way SetEntityKeywordValue does but saves nothing, returning
    ''' whether it counts as simple and passing the built args out through objResult. True comes
    ''' back with objResult Nothing when nothing is stored, when the values are equal, or on any
    ''' error. In the clear path the args carry the old value, not Nothing.
    ''' </summary>
    Private Function ParseQUAVOVEXPageXML(ByVal objKeyword As Keyword, ByVal objNewData As XmlDocumentFragment, ByRef objResult As QUAVOVEXSuperBoxResultEventArgs) As Boolean
        objResult = Nothing
        Try
            If String.IsNullOrEmpty(objKeyword.KeywordValue) Then
                Return True
            End If

            If objNewData Is Nothing Then
                Dim xElem As XElement
                xElem = XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)

                Dim RlCls() As String = (From f As XElement In xElem.Descendants(XName.Get("RlEnt", "")) Select f.@id).ToArray()

                objResult = New QUAVOVEXSuperBoxResultEventArgs(objKeyword, xElem)

                objResult.ClausesToRemove = Entity.GetClausesToRemove(m_objSpec, RlCls)
                objResult.ClauseLinksToRemove = RlCls.ToArray()
                objResult.KeywordSelectionMode = 0

                Return objResult.SimpleChange
            Else
                ' This variant diffs XmlDocument objects, ignoring whitespace but not comments,
                ' and collects RlEnt ids only from the diffgram text.
                Dim currentKeywordValue As New XmlDocument()
                currentKeywordValue.LoadXml(objKeyword.KeywordValue)

                Dim options As XmlDiffOptions
                Dim diff As XmlDiff
                options = XmlDiffOptions.IgnoreWhitespace

                Dim result As StringWriter = New StringWriter
                Dim writer As XmlWriter = New XmlTextWriter(result)

                diff = New XmlDiff(options)

                Dim isEqual As Boolean = diff.Compare(objNewData, currentKeywordValue, writer)

                If isEqual = False Then
                    '''Remove clauses or clause links to be removed.
                    Dim xDiffgram As XDocument = XDocument.Parse(result.ToString())
                    Dim lstClauseGuidances() As String = (From f As XElement In xDiffgram.Descendants(XName.Get("RlEnt", "")) Select f.@id).ToArray()
                    Dim xNew As XElement = XElement.Parse(objNewData.OuterXml, LoadOptions.PreserveWhitespace)

                    objResult = New QUAVOVEXSuperBoxResultEventArgs(objKeyword, xNew)
                    objResult.ClausesToRemove = Entity.GetClausesToRemove(m_objSpec, lstClauseGuidances)
                    objResult.ClauseLinksToRemove = lstClauseGuidances.ToArray()

                    ' Any Spc element anywhere in the diffgram forces selection mode 0. That
                    ' alters the keyword object in memory without calling Update.
                    Dim QUAVOVEXChanged = xDiffgram.Descendants(XName.Get("Spc", "")) _
                                        .Select(Function(c) c)

                    If QUAVOVEXChanged.Any() Then

                        '''Suggested value keyword always uses data fro the office master.
                        objResult.KeywordSelectionMode = 0
                        objKeyword.SelectionMode = 0
                    End If

                    Return objResult.SimpleChange
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return True
        End Try
    End Function

    Friend Function SetEntityTitle(ByVal objEntity As Entity, ByVal objData As Hashtable) As Boolean
        Try
            'Cast the fragment for the new data out of the objData
            Dim strNewData As String = objData("data")

            ' A blank or whitespace title does not clear the stored title; the entity is updated
            ' unchanged. The structure is saved on every successful path, including when the title
            ' is the same.
            If String.IsNullOrWhiteSpace(strNewData) Then
                'update as "empty"
                objEntity.Update()
            Else
                If Not objEntity.Title = strNewData Then
                    'update title
                    objEntity.Title = strNewData
                    objEntity.Update()
                End If
            End If

            objEntity.ParentSpec.SaveListManager.SaveStructure()

            Return True
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        End Try
    End Function

    Friend Function SetScheduleTitle(ByVal objSchedule As Schedule, ByVal objData As Hashtable) As Boolean
        Try
            'Cast the fragment for the new data out of the objData
            Dim strNewData As String = objData("data")

            ' VB string equality treats Nothing and "" as equal, so changing a missing title to an
            ' empty one is not an update. Schedule saves go through Update with the header item
            ' type and do not call SaveStructure here.
            If Not objSchedule.Title = strNewData Then
                'update title
                objSchedule.Title = strNewData
                objSchedule.Update(, SaveListItemType.eScheduleHeader)
            End If

            Return True
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        End Try
    End Function

    Friend Function SetEntityStatus(ByVal strEntityID As String, ByVal objStatus As Entity.EntityStatus) As Boolean
        Try
            ' A malformed ID throws and an unknown one leaves objEnt Nothing; both end in the
            ' Catch and return False.
            Dim entityID As New Guid(strEntityID)
            Dim objEnt As Entity = Me.m_objSpec.GetEntityByID(entityID)

            'This bit of code checks to see if the status we're changing is allowed
            'ie: if the clause is in any schedule we're in a limited edit mode
            Dim objSLI() As ScheduleLinkInfo = objEnt.GetScheduleLinks()
            ' A clause with at least one non-excluded schedule link can only change status from
            ' the schedule editor. Elsewhere the change is refused, with a message for park and
            ' unpark requests and silently for other statuses.
            If objSLI.Any(Function(f) f.IsExcluded = False) AndAlso Me.m_objEditorType <> ucOfficeMasterEditor.EditorTypes.Schedule Then
                Dim strMessage As String
                Select Case objStatus
                    Case Entity.EntityStatus.eParked
                        strMessage = "Please use the schedule editor to park this clause."
                    Case Entity.EntityStatus.eUnparked
                        strMessage = "Please use the schedule editor to unpark this clause."
                    Case Else
                        strMessage = ""
                End Select

                If strMessage <> "" Then
                    MessageBox.Show(strMessage, Application.ProductName, MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)
                End If

                Return False
            End If

            ' The entity is saved only when the status actually differs; an unchanged status still
            ' returns True.
            If Not objEnt.Status = objStatus Then
                objEnt.Status = objStatus
                objEnt.Update()
                objEnt.ParentSpec.SaveListManager.SaveStructure()
            End If

            Return True
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        End Try
    End Function

    Friend Function SetKeywordIdentifierValue(ByVal objEntity As Entity, ByVal objKeyword As Keyword, ByVal objData As Hashtable) As Boolean
        Try
            Dim objNewData As XmlDocumentFragment
            Dim strNewData As String
            If objData.ContainsKey("data") AndAlso Not objData("data") Is Nothing Then
                objNewData = CType(objData("data"), XmlDocumentFragment)
                strNewData = objNewData.InnerText
            Else
                Return False
            End If

            ' The comparison is against the stored suffix. For "U_Tpe" that suffix carries the
            ' "type " prefix, so a value of "A" never matches "type A" and always goes on to the
            ' in-use check.
            If objEntity.Suffix = strNewData Then
                Return True
            End If

            ' The in-use check is scoped to the entity's notation and told whether this is the
            ' type keyword. A clash shows a dialog and returns False without storing anything.
            If objEntity.IdentifierIsInUse(objEntity.Notation, strNewData, objKeyword.GuidanceID = "U_Tpe") Then
                Dim msg As New QUAVOVEXGenericMessageBox
                msg.Caption = "Suffix Rename"
                msg.Title = [String].Format("Can't change ""{0}"" because the suffix ""{1}"" is already exists",
                                            objKeyword.KeywordName, strNewData)
                msg.SetIcon(System.Drawing.SystemIcons.Error)
                msg.SubMessage = [String].Format("Specify a different clause title suffix value for {0} {1}.",
                                                 objEntity.FormatedNotation, objEntity.ClauseTitleFull)
                msg.ShowDialog()
                Return False
            Else

                ' Only the keyword value is saved here; EditorItemUpdated rebuilds the clause
                ' suffix afterwards.
                objKeyword.KeywordValue = objNewData.OuterXml
                objKeyword.Update()
                objKeyword.ParentSpec.SaveListManager.SaveStructure()

                Return True
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        End Try
    End Function

    Friend Function SetClassificationUniversalKeyWord(ByVal objClassificationItem As ClassificationItem, ByVal objData As Hashtable) As Boolean
        Try
            Dim objNewData As XmlDocumentFragment
            Dim strNewData As String

            objNewData = CType(objData("data"), XmlDocumentFragment)

            'leave early and cancel any tee ups if our documentFragment is null
            If objNewData Is Nothing Then
                strNewData = ""
            Else
                strNewData = objNewData.OuterXml
            End If

            If Not objClassificationItem.Description = strNewData Then
                objClassificationItem.Description = strNewData
                objClassificationItem.Update()
                objClassificationItem.ParentSpec.SaveListManager.SaveStructure()
            End If

            Return True
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        End Try
    End Function

    Friend Function SetKeywordStatus(ByVal strItemID As String, ByVal objNewStatus As Keyword.KeywordStatuses,
                                     Optional ByVal strEntityID As String = "") As Boolean
        Dim shouldSendUserInfo As Boolean = False
        Try
            ' An empty entity ID means the item is a classification item's description, addressed
            ' by an ID ending in "_U_Des"; any other value addresses a keyword inside that entity.
            If strEntityID = "" Then
                Dim objClassificationItem As ClassificationItem =
                    Me.m_objSpec.GetClassificationItemByCawsNotation(strItemID.Replace("_U_Des", ""))
                objClassificationItem.DescriptionStatus = objNewStatus
                objClassificationItem.Update()
                objClassificationItem.ParentSpec.SaveListManager.SaveStructure()
                Return True
            Else
                Dim objEntity As Entity = Me.m_objSpec.GetEntityByID(Guid.Parse(strEntityID))
                Dim objKeyword As Keyword = objEntity.GetKeywordByID(Guid.Parse(strItemID))

                'The first content source ends up with uneven Id and Alias XML and screws up things when it gets propagated.
                If Not objKeyword.ParentEntity.IsOfficeMaster Then
                    shouldSendUserInfo = True
                    Dim objUserInfo = New Hashtable
                    ' These Begin and End notifications carry no "Specification" entry, so the
                    ' specification filter in NotificationReceived lets them through to every
                    ' observer.
                    NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.BeginOfficeMasterUpdate", Nothing, objUserInfo)
                End If

                ' Any status change on the identifier keyword removes its identifier role. If it
                ' is not the "U_Tpe" keyword and the latest type keyword is applied, that keyword
                ' takes over and supplies the suffix; otherwise the suffix is cleared.
                ' UpdateEntity is raised so the editor redraws the clause title.
                If objKeyword.IsIdentifier Then
                    objKeyword.IsIdentifier = False

                    '''Use the latest type keyword in the same entity to rename the entity.
                    Dim strSuffix As String = String.Empty
                    Dim objLatestTypeKeyword = objEntity.GetLatestTypeKeyword()
                    If objKeyword.GuidanceID <> "U_Tpe" AndAlso objLatestTypeKeyword IsNot Nothing AndAlso
                            objLatestTypeKeyword.KeywordStatus = Keyword.KeywordStatuses.eApplied Then
                        strSuffix = objLatestTypeKeyword.KeywordValueInnerText
                        KeywordSetAsIdentifier(objEntity, objLatestTypeKeyword, strSuffix)
                    Else
                        UpdateClauseSuffix(objEntity, objKeyword.GuidanceID, String.Empty)
                    End If

                    RaiseEvent UpdateEntity(objEntity.EntityID.ToString(), objEntity, False)
                End If

                objKeyword.KeywordStatus = objNewStatus

                objKeyword.Update()
                objKeyword.ParentSpec.SaveListManager.SaveStructure()

                ' A status other than applied is pushed down to child keywords, while applying is
                ' pushed up to the parent, so a child can't be applied under a parked parent.
                If Not objNewStatus = Keyword.KeywordStatuses.eApplied Then
                    'Update the parking status of the children
                    objKeyword.UpdateStatusOfChildren(objNewStatus)
                Else
                    objKeyword.UpdateStatusOfParent(objNewStatus, Nothing)
                End If

                Return True
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        Finally
            If shouldSendUserInfo Then
                Dim objUserInfo = New Hashtable
                NotificationCentre.DefaultCentre.PostNotification("OfficeMaster.EndOfficeMasterUpdate", Nothing, objUserInfo)
            End If
        End Try
    End Function

#End Region

#Region "Extra Bits Laying Around"

#Region "GetStuff"

    Friend Function AddNewDocument() As XElement
        Try
            Dim objDocument As DrawingAndDocument = DrawingAndDocument.CreateDrawingAndDocument(m_objSpec)
            ' The new document is added under the header item type and its row XML is read back by
            ' DocumentID; any failure is logged and gives Nothing.
            objDocument.Add(False, Nothing, SaveListItemType.eScheduleHeader)
            Return m_objSpec.GetProjectInfoDrawingAndDocumentNewestRowXML(objDocument.DocumentID)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return Nothing
        End Try
    End Function

    Friend Function GetFileLocationForDocument(ByVal strDocID As String) As String
        Dim strLoc = String.Empty
        ' An unknown document gives an empty location, while a malformed ID string throws to the
        ' caller because nothing here catches it.
        Dim docGuid = New Guid(strDocID)
        If Not Me.m_objSpec.GetDrawingsAndDocument(docGuid) Is Nothing Then
            strLoc = Me.m_objSpec.GetDrawingsAndDocument(docGuid).Location
        End If
        Return strLoc
    End Function

    Friend Function AddNewSpace() As XElement
        Try
            Dim objSpace As DorvaBex.Space = DorvaBex.Space.CreateSpace(m_objSpec)
            ' The space is added with the specification's SpaceEditorId as its only list entry,
            ' and its newest row XML is returned by SpaceID.
            objSpace.Add(False, {m_objSpec.SpaceEditorId}.ToList(), SaveListItemType.eScheduleHeader)
            Return m_objSpec.ProjectInfoSpacesNewestRowXML(objSpace.SpaceID)
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return Nothing
        End Try
    End Function

    Friend Function EntityHasUserGuidanceNote(ByVal strEntityID As String) As Boolean
        ' Guidance notes are looked up only in the system editor; every other editor type, an
        ' unparsable ID or an entity outside the system answers False.
        If m_objEditorType <> ucOfficeMasterEditor.EditorTypes.System Then
            ' Office masters are not supported here, only the OM Manager
            Return False
        End If

        Dim entGuid As Guid
        If Not Guid.TryParse(strEntityID, entGuid) Then
            Return False
        End If

        Dim hasUserGN = False
        Try
            Dim searchEnt = Me.m_objSystem.GetEntityByID(entGuid)
            If Not searchEnt Is Nothing Then
                hasUserGN = searchEnt.GetUserGuidance().Count > 0
            End If
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, exc.Message)
        End Try
        Return hasUserGN
    End Function

    Friend Function KeywordHasUserGuidanceNote(ByVal strEntityID As String, ByVal strKeywordID As String) As Boolean
        If m_objEditorType <> ucOfficeMasterEditor.EditorTypes.System Then
            ' Office masters are not supported here, only the OM Manager
            Return False
        End If

        Dim entGuid As Guid
        Dim kWGuid As Guid
        ' Both IDs must parse before the lookup. The keyword is searched only inside the matching
        ' entity of the system, and errors are logged and answer False.
        If (Not Guid.TryParse(strEntityID, entGuid)) OrElse (Not Guid.TryParse(strKeywordID, kWGuid)) Then
            Return False
        End If

        Dim hasUserGN = False
        Try
            Dim searchEnt = Me.m_objSystem.GetEntityByID(entGuid)
            If Not searchEnt Is Nothing Then
                Dim searchKeyword = searchEnt.GetKeywordByID(kWGuid)
                If Not searchKeyword Is Nothing Then
                    hasUserGN = searchKeyword.GetUserGuidance().Count > 0
                End If
            End If
        Catch exc As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, exc.Message)
        End Try
        Return hasUserGN
    End Function

#End Region

#Region "Others Stuff"

    Friend Function ScheduleTransposeToggle() As Boolean
        Try
            If Not Me.m_objSchedule Is Nothing Then
                ' The flag is flipped and saved as a header update; False means no schedule is
                ' bound.
                Me.m_objSchedule.IsVertical = Not Me.m_objSchedule.IsVertical
                Me.m_objSchedule.Update(, SaveListItemType.eScheduleHeader)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        End Try
    End Function

    Friend Function ScheduleRemoveEntity(ByVal strEntityGUID As String) As Boolean
        Try
            If Not Me.m_objSchedule Is Nothing Then
                ' Inside the schedule editor, a persisted schedule checked out by another user is
                ' left alone and a message is shown; otherwise every entity is unscheduled from
                ' it.
                If m_objSchedule.IsPersisted Then
                    Dim checkout = m_objSpec.MultiplayerManager.GetAllCheckoutsForOtherUsers({Me.m_objSchedule.ScheduleID}.ToList()).FirstOrDefault()
                    If Not checkout Is Nothing Then
                        QUAVOVEXGenericMessageBox.ShowScheduleCheckedOutToAnotherUser(m_objSchedule, checkout)
                        Return False
                    End If
                End If

                Me.m_objSchedule.UnscheduleAll()
            Else
                Dim objEnt As Entity = Me.m_objSpec.GetEntityByID(Guid.Parse(strEntityGUID))
                If Not objEnt Is Nothing Then
                    Dim objSlis As ScheduleLinkInfo() = objEnt.GetScheduleLinks()

                    ' Outside a schedule editor, only the first link where neither the link nor
                    ' its schedule is excluded is unscheduled, and the loop stops there.
                    If objSlis.Any(Function(f) f.IsExcluded = False) Then
                        For Each objSLI In objEnt.GetScheduleLinks
                            If Not objSLI.IsExcluded AndAlso Not objSLI.ScheduleLink.IsExcluded Then
                                objSLI.ScheduleLink.UnscheduleAll()
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            Return False
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            Return False
        End Try
    End Function

#End Region

#End Region

#Region "Notification Handler"

    ''' <summary>
    ''' Handles the <see cref="NotificationCentre" /> notifications for the object
    ''' </summary>
    ''' <param name="strNotificationName">The notication name</param>
    ''' <param name="objSender">The notification sender</param>
    ''' <param name="objUserInfo">Relevant data about the notification</param>
    ''' <remarks></remarks>
    Private Sub NotificationReceived(ByVal strNotificationName As String, ByVal objSender As Object,
        ByVal objUserInfo As Hashtable)

        ' If the invoke object is NULL we can never really deal with notification
        If Me.m_objInvokeRef Is Nothing Then

            Exit Sub
        End If

        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.ProjectDetails Then
            If m_objInvokeRef.InvokeRequired Then
                Dim d As NotificationCentre.NotificationReceivedDelegate
                d = AddressOf Me.NotificationReceived
                ' Invoke runs this same method synchronously on the control's thread, so the
                ' posting thread waits until the notification has been handled.
                m_objInvokeRef.Invoke(d, New Object() {strNotificationName, objSender, objUserInfo})
            Else
                ' The project-details editor reacts only to keyword updates, and does so without
                ' the Specification filter applied to the other editor types.
                If String.Compare(strNotificationName, "KeywordDataMapper.Update") = 0 Then
                    Me.HandleKeywordUpdated(objSender, objUserInfo)
                End If
            End If
        Else
            Try
                If Me.m_objInvokeRef.InvokeRequired Then

                    Dim d As NotificationCentre.NotificationReceivedDelegate
                    d = AddressOf Me.NotificationReceived
                    Me.m_objInvokeRef.Invoke(d, New Object() {strNotificationName, objSender, objUserInfo})
                Else
                    'Has to be a full judgement to differentiate the real spec from OM specs.
                    If objUserInfo.ContainsKey("Specification") AndAlso
                            (Me.m_objSpec Is Nothing OrElse Not Me.m_objSpec.Equals(objUserInfo.Item("Specification"))) Then
                        Exit Sub
                    End If

                    Select Case strNotificationName
                        Case "EntityDataMapper.Add"
                            Me.HandleEntityAdded(objSender, objUserInfo)
                        Case "EntityDataMapper.Remove", "EntityDataMapper.RemoveRange"
                            Me.HandleEntityRemoved(objSender, objUserInfo)
                        Case "EntityDataMapper.Update"
                            Me.HandleEntityUpdated(objSender, objUserInfo)
                        Case "EntityDataMapper.CloneSystemEntity"
                            ' For a cloned system the sender is a collection, and each cloned
                            ' entity is added separately.
                            For Each elem As Entity In CType(objSender, IEnumerable)
                                Me.HandleEntityAdded(elem, objUserInfo)
                            Next
                        Case "EntityDataMapper.ClonePrelimEntity"
                            Me.HandleEntityAdded(objSender, objUserInfo)
                        Case "ClassificationItemDataMapper.Remove"
                            Me.HandleClassificationItemRemoved(objSender, objUserInfo)
                        Case "KeywordDataMapper.Add"
                            Me.HandleKeywordAdded(objSender, objUserInfo)
                        Case "KeywordDataMapper.Update"
                            Me.HandleKeywordUpdated(objSender, objUserInfo)
                        Case "KeywordDataMapper.Remove"
                            Me.HandleKeywordDeleted(objSender, objUserInfo)
                        Case "KeywordLinkInfoDataMapper.Add"
                            Me.HandleKeywordEntityLinkAdded(objSender, objUserInfo)
                        Case "KeywordLinkInfoDataMapper.Remove"
                            Me.HandleKeywordEntityLinkRemoved(objSender, objUserInfo)
                        Case "KeywordDataMapper.MoveKeywordUpDown"
                            Me.HandleKeywordMovedUpDown(objSender, objUserInfo)
                        Case "KeywordDataMapper.PromoteDemoteKeyword"
                            Me.HandleKeywordPromoteDemote(objSender, objUserInfo)
                        Case "SpecificationDataMapper.StageChanged"
                        Case "ScheduleDataMapper.Update"
                            ' Schedule and schedule-link notifications share one handler; the
                            ' notification name tells it whether the sender is a link.
                            Me.HandleScheduleUpdated(objSender, objUserInfo, strNotificationName)
                        Case "ScheduleLinkInfoDataMapper.Update", "ScheduleLinkInfoDataMapper.Add"
                            Me.HandleScheduleUpdated(objSender, objUserInfo, strNotificationName)
                        Case "DrawingAndDocument.Remove"
                            Me.HandleDrawingAndDocumentDeleted(objSender, objUserInfo)
                        Case "Validate.ParkStatusChanged"
                            Me.HandleValidateChanged(objSender, objUserInfo, True)
                        Case "Validate.Accepted", "Validate.Rejected"
                            Me.HandleValidateAcceptReject(objSender, objUserInfo)
                        Case "EntityDataMapper.SwitchToUser"
                            Me.HandleClauseSwitchToUser(objSender, objUserInfo)
                        Case "EntityDataMapper.AcceptClauseChange"
                            Me.HandleClauseAcceptChange(objSender, objUserInfo)
                        Case "KeywordDataMapper.SwitchToUser"
                            Me.HandleKeywordSwitchToUser(objSender, objUserInfo)
                        Case "KeywordDataMapper.AcceptKeywordChange"
                            Me.HandleKeywordAcceptChange(objSender, objUserInfo)
                        Case "ClassificationDataMapper.RejectClauseAdd"
                            Me.HandleClauseRejectAdd(objSender, objUserInfo)
                    End Select
                End If
            Catch ex As Exception
                ' Exceptions from any handler are logged here, so one bad notification does not
                ' stop the poster.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning,
                                      "Error recieving notification " & ex.Message)
            End Try

        End If
    End Sub

    Private Sub HandleEntityAdded(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        ' Added entities replace any element already shown with the same ID.
        AddEntity(objSender, objUserInfo, True)
    End Sub

    Private Sub HandleEntityRemoved(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        ' Every GUID in "EntitiesRemoved" is dropped from the sorter and the editor, but only when
        ' a sorter exists.
        For Each objGuid As Guid In CType(objUserInfo("EntitiesRemoved"), IEnumerable)
            Me.RemoveEntityWithGUID(objGuid.ToString, objUserInfo)
        Next

        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.System Then
            If Not objUserInfo.Item("ParentSystems") Is Nothing Then
                ' In the system editor, when this system is among "ParentSystems", the linked
                ' entities are removed too; this path uses the sorter without a null check.
                If CType(objUserInfo("ParentSystems"), Guid()).Contains(m_objSystem.EntityID) Then

                    For Each objGuid As Guid In CType(objUserInfo("LinkedEntitiesToRemove"), IEnumerable)
                        Me.m_objSorter.RemoveEntityGuidFromList(objGuid.ToString())
                        RaiseEvent RemoveEntityElement(objGuid.ToString, objUserInfo)
                    Next
                End If
            End If
        End If
    End Sub

    Private Sub HandleEntityUpdated(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        ' A missing "SimpleUpdate" key counts as simple, and a missing "StatusChanged" key counts
        ' as unchanged.
        Dim bIsSimpleUpdate As Boolean = True
        Dim bStatusChanged As Boolean = False
        Dim objEnt As Entity = CType(objSender, Entity)

        ' For schedule and work-section editors a structural update only refreshes the schedule,
        ' and only when a clause or sub-clause in it changed. Since the work-section editor holds
        ' no schedule, such updates do nothing there. Simple updates from these editors always
        ' report the status as unchanged.
        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule OrElse m_objEditorType = ucOfficeMasterEditor.EditorTypes.WorkSection Then
            If objUserInfo.ContainsKey("SimpleUpdate") Then
                bIsSimpleUpdate = CBool(objUserInfo("SimpleUpdate"))
            End If

            If Not bIsSimpleUpdate Then
                If (objEnt.Type = Entity.enumEntityType.Clause OrElse objEnt.Type = Entity.enumEntityType.SubClause) Then
                    If Not Me.m_objSchedule Is Nothing AndAlso Me.m_objSchedule.ContainsEntity(objEnt) Then
                        RaiseEvent RefreshSchedule(Me.m_objSchedule, objUserInfo)
                    End If
                End If
                Exit Sub
            End If
        Else
            ' In other editors a non-system entity the sorter doesn't know yet is listed first, so
            ' later insertion-point lookups find it.
            If Not TypeOf objEnt Is SystemEntity AndAlso Not Me.m_objSorter Is Nothing Then
                If Not Me.m_objSorter.ContainsEntity(objEnt.EntityID.ToString) Then
                    Me.m_objSorter.AddEntityToList(objEnt)
                End If
            End If

            If objUserInfo.ContainsKey("SimpleUpdate") Then
                bIsSimpleUpdate = CBool(objUserInfo("SimpleUpdate"))
            End If

            If objUserInfo.ContainsKey("StatusChanged") Then
                bStatusChanged = CBool(objUserInfo("StatusChanged"))
            End If
        End If

        If bIsSimpleUpdate Then
            RaiseEvent UpdateEntity(objEnt.EntityID.ToString(), objEnt, bStatusChanged)

            If objUserInfo.ContainsKey("KeywordsUpdated") Then
                ' Each keyword listed in "KeywordsUpdated" is resolved through the specification
                ' and raised as updated with both flags False.
                For Each objKeywordGuid As Guid In CType(objUserInfo("KeywordsUpdated"), Guid())
                    Dim objKeyword As Keyword = Me.m_objSpec.GetKeywordByID(objKeywordGuid)
                    RaiseEvent UpdatedKeyword(objKeyword, False, False)
                Next
            End If

        Else
            ' A structural update re-adds the whole entity, replacing its existing element.
            AddEntity(objEnt, objUserInfo, True)
        End If
    End Sub

    Private Sub HandleClassificationItemRemoved(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        Select Case m_objEditorType
            Case ucOfficeMasterEditor.EditorTypes.System
                ' The system editor closes its view by raising SystemDeleted when its own system
                ' is among the removed child entities.
                For Each objGUID As Guid In DirectCast(objUserInfo("ChildEntitiesRemoved"), Guid())
                    If Not Me.m_objSystem Is Nothing Then
                        If Me.m_objSystem.EntityID.Equals(objGUID) Then
                            RaiseEvent SystemDeleted(Me, Me.m_objSystem)
                        End If
                    End If
                Next

            Case ucOfficeMasterEditor.EditorTypes.Scope
                Dim objCi As ClassificationItem
                For Each objGUID As Guid In DirectCast(objUserInfo("ChildEntitiesRemoved"), Guid())
                    Me.RemoveEntityWithGUID(objGUID.ToString, objUserInfo)
                Next

                ' The notations arrive in raw form and are converted to the friendly CAWS form the
                ' editor uses as element IDs before removal. The sender item itself is removed
                ' last, by its CAWS notation.
                For Each objNotation As String In DirectCast(objUserInfo("ChildClassificationItemsRemoved"), String())
                    objNotation = ClassificationItem.NotationToFriendlyCawsNotation(objNotation)
                    Me.RemoveClassificationItem(objNotation)
                Next

                objCi = DirectCast(objSender, ClassificationItem)
                RemoveClassificationItem(objCi)

            Case ucOfficeMasterEditor.EditorTypes.WorkSection
                If Not Me.m_objClassificationItem Is Nothing Then
                    ' objSender is untyped, so ClassificationItemID is resolved late-bound here.
                    If Me.m_objClassificationItem.ClassificationItemID.Equals(objSender.ClassificationItemID) Then
                        RaiseEvent WorkSectionDeleted(Me, Me.m_objClassificationItem)
                    End If
                End If

            Case ucOfficeMasterEditor.EditorTypes.Schedule
            Case ucOfficeMasterEditor.EditorTypes.ProjectDetails
        End Select
    End Sub

    Private Sub HandleKeywordAdded(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.System OrElse
                m_objEditorType = ucOfficeMasterEditor.EditorTypes.WorkSection OrElse
                m_objEditorType = ucOfficeMasterEditor.EditorTypes.Clause Then
            KeywordAdded(objSender, objUserInfo)
        ElseIf m_objEditorType = ucOfficeMasterEditor.EditorTypes.Schedule Then
            Try
                ' The schedule editor refreshes only when the new keyword's entity is in its
                ' schedule; failures, such as no schedule being bound, are logged.
                If Me.m_objSchedule.ContainsEntity(DirectCast(objSender, Keyword).ParentEntity) Then
                    RaiseEvent RefreshSchedule(Me.m_objSchedule, objUserInfo)
                End If
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            End Try
        End If
    End Sub

    Private Sub HandleKeywordUpdated(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        ' The sender must be a Keyword; the flags come from the user info.
        KeywordChanged(objSender, objUserInfo)
    End Sub

    Private Sub HandleKeywordDeleted(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        KeywordRemoved(DirectCast(objSender, Keyword).KeywordID.ToString)
    End Sub

    Private Sub HandleKeywordEntityLinkAdded(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        ' Each entity returned by GetChildEntities(True) on the link's child entity is added
        ' without replacing an element that is already shown.
        For Each objEnt As Entity In DirectCast(objSender, KeywordLinkInfo).ChildEntity.GetChildEntities(True)
            AddEntity(objEnt, objUserInfo, False)
        Next
    End Sub

    Private Sub HandleKeywordEntityLinkRemoved(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        Dim objEntPar As Entity
        ' The clause editor checks the link against its clause and every other editor against its
        ' system; this entity must be set.
        If m_objEditorType = ucOfficeMasterEditor.EditorTypes.Clause Then
            objEntPar = m_objClause
        Else
            objEntPar = m_objSystem
        End If

        Dim arrParentSystems As Guid() = DirectCast(objUserInfo("ParentSystems"), Guid())
        Dim arrEntities As Guid() = DirectCast(objUserInfo("Entities"), Guid())

        If arrParentSystems.Contains(objEntPar.EntityID) Then
            For i As Integer = 0 To arrEntities.Length - 1
                Dim guEnt As Guid = arrEntities(i)
                ' Only entities the sorter already lists are re-inserted. Their element is
                ' replaced at the position recomputed after AddEntityToList, and
                ' strPreviousElement is filled by the insertion-point call.
                If Me.m_objSorter.ContainsEntity(guEnt.ToString) Then
                    Dim objEnt As Entity = objEntPar.GetEntityByID(guEnt)

                    If Not objEnt Is Nothing Then

                        Dim strPreviousElement As String = ""
                        Dim lngOffset As Integer = -1

                        lngOffset = Me.m_objSorter.AddEntityToList(objEnt)
                        Me.m_objSorter.GetEntityInsertionPoint(objEnt, lngOffset, strPreviousElement)

                        ' we've added it to our list, so we can put it in the document,
                        ' just need to fetch the XML elements/format the XML documentFragment from BJEXMl

                        Dim myReader As System.Xml.XmlReader = objEnt.GetXML.CreateReader
                        myReader.MoveToContent()

                        RaiseEvent AddItem(myReader, objEnt.EntityID.ToString, strPreviousElement, ucOfficeMasterEditor.ElementTypes.Entity, True)

                    End If
                End If

            Next
        Else
            ' When this editor's root isn't among the parent systems, the entities are removed
            ' instead of re-inserted.
            Me.RemoveEntities(arrEntities, objUserInfo)
        End If
    End Sub

    Private Sub HandleScheduleUpdated(ByVal objSender As Object, ByVal objUserInfo As Hashtable, ByVal strNotificationName As String)
        If strNotificationName.StartsWith("ScheduleLinkInfo") Then
            ' A sender that is not a link becomes Nothing, and the ScheduleID access in the
            ' schedule editor then throws into NotificationReceived's Catch.
            Dim objSLI As ScheduleLinkInfo = TryCast(objSender, ScheduleLinkInfo)

            'Let it slide if we aren't interested in this particular SLI
            If Not Me.m_objSchedule Is Nothing Then
                If Me.m_objSchedule.ScheduleID.Equals(objSLI.ScheduleID) Then
                    RaiseEvent RefreshSchedule(objSender, objUserInfo)
                End If
            Else
                If Not objSLI Is Nothing Then
                    RaiseEvent UpdatedEntityScheduleLink(objSLI)
                End If
            End If
        Else
            If Not Me.m_objSchedule Is Nothing Then
                ' A schedule that is excluded or has no non-excluded links is treated as deleted.
                ' For example, a schedule whose two links are both excluded raises ScheduleDeleted
                ' instead of a refresh.
                If Me.m_objSchedule.IsExcluded OrElse
                        Not Me.m_objSchedule.GetScheduleLinks.Any(Function(f) f.IsExcluded = False) Then
                    RaiseEvent ScheduleDeleted(Me, Me.m_objSchedule)
                Else
                    RaiseEvent RefreshSchedule(objSender, objUserInfo)
                End If

            End If
        End If
    End Sub

    Private Sub HandleKeywordMovedUpDown(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        RaiseEvent KeywordMovedUpDown(objSender, objUserInfo)
    End Sub

    Private Sub HandleKeywordPromoteDemote(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        Dim objKw As Keyword = Me.m_objSpec.GetKeywordByID(DirectCast(objUserInfo("KeywordID"), Guid))
        Try
            ' The keyword is now one level deep: its parent becomes a component and hides its
            ' value, while the keyword stops being a component and shows its value. Both IDs are
            ' added to objUserInfo so KeywordPromoteDemote subscribers know which values to hide
            ' and show.
            If Not objKw.ParentKeyword Is Nothing AndAlso objKw.ParentKeyword.ParentKeyword Is Nothing Then
                objUserInfo.Add("Hide1stLevelKeywordValueID", objKw.ParentKeyword.KeywordID.ToString())
                objKw.ParentKeyword.IsComponent = True
                objKw.ParentKeyword.Update()

                objUserInfo.Add("Show1stLevelKeywordValueID", objKw.KeywordID.ToString())
                objKw.IsComponent = False
                objKw.Update()
            ElseIf objKw.ParentKeyword Is Nothing Then
                If objKw.ChildKeywordsForceGet().Count > 0 Then
                    objUserInfo.Add("Hide1stLevelKeywordValueID", objKw.KeywordID.ToString())
                    objKw.IsComponent = True
                    objKw.Update()
                End If

                If objUserInfo.ContainsKey("PreviousKeywordID") Then
                    Dim objPrevsious As Keyword = Me.m_objSpec.GetKeywordByID(CType(objUserInfo("PreviousKeywordID"), Guid))
                    If Not objPrevsious Is Nothing AndAlso objPrevsious.ChildKeywordsForceGet().Count = 0 Then
                        objUserInfo.Add("Show1stLevelKeywordValueID", objPrevsious.KeywordID.ToString())
                        objPrevsious.IsComponent = False
                        objPrevsious.Update()
                    End If
                End If
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        Finally
            ' The structure is saved even after a logged failure, and the event is raised after
            ' the save.
            objKw.ParentSpec.SaveListManager.SaveStructure()
        End Try

        RaiseEvent KeywordPromoteDemote(objSender, objUserInfo)
    End Sub

    Private Sub HandleDrawingAndDocumentDeleted(ByVal objSender As Object, objUserInfo As Hashtable)
        RaiseEvent DrawingAndDocumentDeleted(objSender, objUserInfo)
    End Sub

    Private Sub KeywordAdded(ByVal objKeyword As Keyword, ByVal objUserInfo As Hashtable)

        Dim strPreviousElement As String = String.Empty
        Dim lngOffset As Integer = -1

        Dim myReader As XmlReader = objKeyword.GetXML.CreateReader
        myReader.MoveToContent()

        ' The offset follows depth: a keyword with a parent and a grandparent gets 3, one with
        ' only a parent gets 2, and a top-level keyword keeps -1.
        If Not objKeyword.ParentKeyword Is Nothing AndAlso Not objKeyword.ParentKeyword.ParentKeyword Is Nothing Then
            lngOffset = 3 'offset 3 because 1 = sub entity, 2 = keyword, 3 = sub keyword
        ElseIf Not objKeyword.ParentKeyword Is Nothing Then
            lngOffset = 2 'offset 2 because 1 = sub entity, 2 = keyword
        Else
            'don't offset - assume top level.
        End If

        ' The new row goes after the row of "PreviousSiblingID", for example "KWRow_" plus that
        ' ID. Without one it is placed relative to the entity's "Tble_" element.
        If objUserInfo.ContainsKey("PreviousSiblingID") Then
            strPreviousElement = "KWRow_" & objUserInfo("PreviousSiblingID").ToString
        Else
            strPreviousElement = "Tble_" & objKeyword.ParentEntity.EntityID.ToString
        End If

        RaiseEvent AddKeywordItem(objKeyword, myReader, objKeyword.KeywordID.ToString,
                                  strPreviousElement, objKeyword.ParentEntity.EntityID.ToString,
                                  lngOffset)
    End Sub

    Private Sub KeywordChanged(ByVal kwUpdate As Keyword, ByVal objUserInfo As Hashtable)

        ' CBool of a missing Hashtable entry (Nothing) is False, so absent flags read as
        ' unchanged.
        RaiseEvent UpdatedKeyword(kwUpdate, CBool(objUserInfo("StatusChanged")),
                                  CBool(objUserInfo("ComponentChanged")))
    End Sub

    Private Sub KeywordRemoved(ByVal id As String)
        RaiseEvent RemoveKeyword(id)
    End Sub

    ''' <summary>
    ''' Decides per editor type whether an entity belongs in this view, builds its XML, registers it
    ''' with the sorter and raises AddItem. The schedule and project-details editors never add
    ''' entities this way.
    ''' </summary>
    Private Sub AddEntity(ByVal objEnt As Entity, ByVal objUserInfo As Hashtable, ByVal replaceIfExists As Boolean)
        Dim doAdd As Boolean = False
        Dim strPreviousElement As String = ""
        Dim lngOffset As Integer = -1
        Dim objXElem As XElement = Nothing

        Select Case m_objEditorType
            Case ucOfficeMasterEditor.EditorTypes.System, ucOfficeMasterEditor.EditorTypes.Clause
                ' For a restructured clause the entity is added when it is this editor's root
                ' (system or clause) or has that root among its parent system IDs.
                If objUserInfo.ContainsKey("ClauseRestructured") Then

                    If Not Me.m_objSystem Is Nothing OrElse Not Me.m_objClause Is Nothing Then
                        Dim lstParentSystems As Guid = Guid.Empty
                        If Not Me.m_objSystem Is Nothing Then
                            lstParentSystems = Me.m_objSystem.EntityID
                        ElseIf Not Me.m_objClause Is Nothing Then
                            lstParentSystems = Me.m_objClause.EntityID
                        End If

                        If lstParentSystems <> Guid.Empty Then
                            Dim bIsAddedInorButIsChild As Boolean = objEnt.GetParentSystemIDs.Contains(lstParentSystems)
                            Dim bIsAddedIn As Boolean = (bIsAddedInorButIsChild Or objEnt.EntityID.Equals(lstParentSystems))

                            If bIsAddedIn Then
                                doAdd = True
                                objXElem = GetEntityXMLToAdd(objEnt)
                            End If
                        End If
                    End If

                Else
                    If Not TypeOf objEnt Is SystemEntity Then
                        ' The key is read as "ParentEntitys" exactly as the notifier supplies it.
                        ' An entity is taken when its parent systems include this system, when a
                        ' parent is this clause, when its Changes record a "Type" change, or when
                        ' a parent is any descendant of this clause.
                        Dim parentSystems As Guid() = DirectCast(objUserInfo("ParentSystems"), Guid())
                        Dim parentEntites As Entity() = DirectCast(objUserInfo("ParentEntitys"), Entity())

                        If Not parentSystems Is Nothing AndAlso Not Me.m_objSystem Is Nothing AndAlso
                                (parentSystems.Contains(Me.m_objSystem.EntityID)) Then
                            'we've got our node in the appropriate place, but we're not sure if we need to add it yet, 
                            'the dataMapper whilst adding/updating could have reparented it to a system we have allready removed

                            doAdd = True
                            objXElem = GetEntityXMLToAdd(objEnt)
                        ElseIf Not parentEntites Is Nothing AndAlso Not Me.m_objClause Is Nothing Then
                            If parentEntites.Any(Function(pe) pe.EntityID = m_objClause.EntityID) Then

                                doAdd = True
                                objXElem = GetEntityXMLToAdd(objEnt)
                            ElseIf Not objEnt.Changes Is Nothing AndAlso objEnt.Changes.ContainsKey("Type") Then
                                'may have just been moved from elsewhere.
                                doAdd = True
                                objXElem = GetEntityXMLToAdd(objEnt)
                            Else
                                For Each parentEntity In Me.m_objClause.GetChildEntities(True)
                                    If parentEntites.Any(Function(pe) pe.EntityID = parentEntity.EntityID) Then
                                        doAdd = True
                                        objXElem = GetEntityXMLToAdd(objEnt)
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            Case ucOfficeMasterEditor.EditorTypes.Scope
                If TypeOf objEnt Is SystemEntity Then
                    doAdd = True
                    'if we're doing an add, need to add all our parents too
                    Dim objCI As ClassificationItem
                    ' A system is shown under three heading levels, so the great-grandparent,
                    ' grandparent and parent of its primary classification item are added first in
                    ' that order.
                    objCI = objEnt.PrimaryClassificationItem.ParentClassificationItem
                    Me.AddClassificationItem(objCI.ParentClassificationItem.ParentClassificationItem)
                    Me.AddClassificationItem(objCI.ParentClassificationItem)
                    Me.AddClassificationItem(objCI)
                    objXElem = objEnt.GetScopeXML
                End If
            Case ucOfficeMasterEditor.EditorTypes.WorkSection
                'Only do the add if we're directly below the work section
                If Not Me.m_objClassificationItem Is Nothing AndAlso
                        Not Me.m_objClassificationItem.ClassificationItemID.Equals(
                            objEnt.PrimaryClassificationItem.ParentClassificationItem.ClassificationItemID) Then

                    Exit Sub
                End If

                objXElem = GetEntityXMLToAdd(objEnt)
                doAdd = True
            Case ucOfficeMasterEditor.EditorTypes.Schedule
                Exit Sub
            Case ucOfficeMasterEditor.EditorTypes.ProjectDetails
                Exit Sub
        End Select

        If doAdd AndAlso Not objXElem Is Nothing Then
            ' we've decided to add it
            Dim bEntIsInList As Boolean = Me.m_objSorter.ContainsEntity(objEnt.EntityID.ToString)

            ' An entity already listed keeps offset -1; either way the insertion point is read
            ' afterwards to get the previous element ID.
            If Not bEntIsInList Then
                lngOffset = Me.m_objSorter.AddEntityToList(objEnt)
            End If

            Me.m_objSorter.GetEntityInsertionPoint(objEnt, lngOffset, strPreviousElement)

            ' we've added it to our list, so we can put it in the document,
            ' just need to fetch the XML elements/format the XML documentFragment from BJEXMl
            Dim myReader As System.Xml.XmlReader = objXElem.CreateReader
            myReader.MoveToContent()

            RaiseEvent AddItem(myReader, objEnt.EntityID.ToString, strPreviousElement,
                               ucOfficeMasterEditor.ElementTypes.Entity, replaceIfExists)
        End If
    End Sub

    Private Function GetEntityXMLToAdd(ByVal objEntity As Entity) As XElement
        If objEntity Is Nothing Then
            'Need to return null if entity does not exist
            Return Nothing
        End If

        'Get user permission once only
        Dim bUserHasPermissionToUpdateSpecifications As Boolean = ValidateOptions.CurrentOptions().HasPermissionToUpdateSpecifications(True)
        ' The permission is read once per call and decides both whether the entity's XML includes
        ' validate info and whether outstanding validate actions are merged into it.
        objEntity.IncludeValidateInfo = bUserHasPermissionToUpdateSpecifications

        Dim xElem As XElement = objEntity.GetXML()

        'We will be updating the entity in GUI, if we are, incorporate validate xml.
        If xElem IsNot Nothing And bUserHasPermissionToUpdateSpecifications Then

            Dim lstActions As List(Of ValidateAction) = objEntity.GetOutstandingValidateActions(True)
            ValidateActionMinimiser.AddValidateActionsXMLToEntity(xElem, lstActions, False)

        End If

        Return xElem
    End Function

    Private Sub RemoveEntities(ByVal entityIDs() As Guid, ByVal objUserInfo As Hashtable)

        ' The specification comes from the notification rather than m_objSpec, and its multiplayer
        ' manager handles the check-ins.
        Dim objSpec As Specification = CType(objUserInfo("Specification"), Specification)

        Dim lstCheckoutItems As New List(Of SelmeLia.ICheckoutItem)
        Dim checkoutItem As SelmeLia.ICheckoutItem

        For i As Integer = 0 To entityIDs.Length - 1
            Dim entId As Guid = entityIDs(i)
            Dim baseEntity As Entity
            If Me.m_objEditorType = ucOfficeMasterEditor.EditorTypes.Clause Then
                baseEntity = Me.m_objClause
            Else
                baseEntity = Me.m_objSystem
            End If

            ' An ID still reachable through the root's link table stays shown; only IDs no longer
            ' linked are removed.
            Dim objEntites = baseEntity.GetChildEntitiesViaLinkTable().Where(
                    Function(eli) eli.EntityID = entId).ToList()

            If objEntites.Any() = False Then
                Dim strEntGuid As String = entId.ToString
                Me.m_objSorter.RemoveEntityGuidFromList(strEntGuid)
                RaiseEvent RemoveEntityElement(strEntGuid, objUserInfo)

                checkoutItem = objSpec.MultiplayerManager.GetItem(entId)

                ' if we have a checkout, check it back in
                If Not checkoutItem Is Nothing AndAlso
                        CType(checkoutItem, SelmeLia.IBinaryFileItem).MachineName = Environment.MachineName AndAlso
                        CType(checkoutItem, SelmeLia.IBinaryFileItem).User = UserUtility.LoggedInUserID Then
                    objSpec.MultiplayerManager.DoCheckin({checkoutItem}.AsEnumerable, False)
                End If
            End If

        Next
    End Sub

    Private Sub RemoveEntityWithGUID(ByVal strGUID As String, ByVal objUserInfo As Hashtable)

        ' Without a sorter nothing is removed and no event is raised.
        If Not Me.m_objSorter Is Nothing Then
            Me.m_objSorter.RemoveEntityGuidFromList(strGUID)
            RaiseEvent RemoveEntityElement(strGUID, objUserInfo)
        End If
    End Sub

    Private Sub AddClassificationItem(ByVal objClassificationItem As ClassificationItem)
        Dim lngOffset As Integer
        Dim strPreviousElementID As String = String.Empty
        Dim xElem As System.Xml.Linq.XElement = Nothing
        Dim objCIDoc As XDocument = New XDocument

        ' Level-three items are never added as headings here. A non-negative offset from the first
        ' insertion-point lookup ends the method with nothing added.
        If objClassificationItem.CAWSNumberingLevel <> ClassificationItem.enumCawsLevel.LevelThree Then
            Dim myReader As System.Xml.XmlReader

            CType(Me.m_objSorter, ScopeEditorItemSorter).GetClassificationItemInsertionPoint(objClassificationItem, lngOffset, strPreviousElementID)

            If lngOffset > -1 Then
                Exit Sub
            End If

            ' An empty description leaves PrV empty; otherwise the stored XML is embedded with its
            ' whitespace kept.
            If Not String.IsNullOrEmpty(objClassificationItem.Description) Then
                xElem = XElement.Parse(objClassificationItem.Description, LoadOptions.PreserveWhitespace)
            End If

            objCIDoc = <?xml version="1.0" encoding="utf-8" standalone="yes"?>
                           <Ents cde=<%= objClassificationItem.CAWSNotation %>
                               ttl=<%= objClassificationItem.Title %>>
                               <EBdyU>
                                   <Pr id=<%= objClassificationItem.Notation & "_U_Des" %>
                                       isx=<%= objClassificationItem.IsDescriptionExcluded %>>
                                       <PrN>
                                           <Txt>Description</Txt>
                                       </PrN>
                                       <PrV>
                                           <%= xElem %>
                                       </PrV>
                                       <isExcluded><%= objClassificationItem.IsDescriptionExcluded %></isExcluded>
                                       <isParked><%= objClassificationItem.IsDescriptionParked %></isParked>
                                       <isVisible><%= objClassificationItem.IsDescriptionVisible %></isVisible>
                                   </Pr>
                               </EBdyU>
                           </Ents>

            myReader = objCIDoc.CreateReader
            myReader.MoveToContent()

            lngOffset = CType(Me.m_objSorter, ScopeEditorItemSorter).AddClassificationItemToList(objClassificationItem)
            ' AddItem is raised only when the sorter answers -1, after the insertion point has
            ' been recomputed for the newly listed item.
            If lngOffset = -1 Then
                CType(Me.m_objSorter, ScopeEditorItemSorter).GetClassificationItemInsertionPoint(objClassificationItem, lngOffset, strPreviousElementID)
                RaiseEvent AddItem(myReader, objClassificationItem.ClassificationItemID.ToString, strPreviousElementID, ucOfficeMasterEditor.ElementTypes.ClassificationItem, True)
            End If
        End If
    End Sub

    Private Sub RemoveClassificationItem(ByVal objClassificationItem As ClassificationItem)
        ' Removal by item uses its CAWS notation as the element ID; the string overload expects
        ' the caller to pass that form already.
        CType(Me.m_objSorter, ScopeEditorItemSorter).RemoveClassificationItemFromList(objClassificationItem)
        RaiseEvent RemoveClassificationItemElement(objClassificationItem.CAWSNotation)
    End Sub

    Private Sub RemoveClassificationItem(ByVal strNotation As String)
        CType(Me.m_objSorter, ScopeEditorItemSorter).RemoveClassificationItemFromList(strNotation)
        RaiseEvent RemoveClassificationItemElement(strNotation)
    End Sub

    ''' <summary>
    ''' At most one first-level keyword acts as identifier, so every other one is cleared and saved
    ''' before this one is set. The clause suffix is then rebuilt from strElementText.
    ''' </summary>
    Friend Sub KeywordSetAsIdentifier(ByVal objEntity As Entity, ByVal objKeyword As Keyword, ByVal strElementText As String)
        'Reset other keywords that might be identifiers
        For Each kw1 In objEntity.GetFirstLevelKeywords()
            If kw1.IsIdentifier Then
                kw1.IsIdentifier = False

                kw1.Update()
            End If
        Next

        objKeyword.IsIdentifier = True
        objKeyword.Update()
        objKeyword.ParentSpec.SaveListManager.SaveStructure()
        UpdateClauseSuffix(objEntity, objKeyword.GuidanceID, strElementText)
    End Sub

#Region "Validate Notifications"

    Private Sub HandleValidateChanged(ByVal objSender As Object, ByVal objUserInfo As Hashtable,
                                      ByVal bIsParkStatusChange As Boolean)
        RaiseEvent ValidateChanged(bIsParkStatusChange)
    End Sub

    Private Sub HandleValidateSuppressed(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        RaiseEvent ValidateSuppressed()
    End Sub

    Private Sub HandleClauseSwitchToUser(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        RaiseEvent ClauseSwitchToUser(objSender)
    End Sub

    Private Sub HandleKeywordSwitchToUser(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        RaiseEvent KeywordSwitchToUser(objSender)
    End Sub

    Private Sub HandleValidateAcceptReject(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        RaiseEvent ValidateAcceptReject(objSender)
    End Sub

    Private Sub HandleKeywordAcceptChange(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        RaiseEvent KeywordAcceptChange(objSender, objUserInfo)
    End Sub

    Private Sub HandleClauseAcceptChange(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        ' Subscribers get the event first; a restructured clause is then re-added, replacing its
        ' current element.
        RaiseEvent ClauseAcceptChange(objSender, objUserInfo)

        If objUserInfo.ContainsKey("ClauseRestructured") Then
            AddEntity(DirectCast(objSender, Entity), objUserInfo, True)
        End If
    End Sub

    Private Sub HandleClauseRejectAdd(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        RaiseEvent ClauseRejectAdd(objSender, objUserInfo)
    End Sub

#End Region

    Friend Sub SetTag(omID As Guid, lstTags As List(Of String))
        Try
            Dim objEntity As Entity = m_objSpec.GetEntityByID(omID)

            If Not objEntity Is Nothing Then
                ' Every existing tag link for the entity is read from the cache and removed, so
                ' the new list replaces rather than extends the old tags; an empty list just
                ' removes them.
                Dim lstExisting As List(Of EntityReportLinkInfo) = _
                    (From erl In m_objSpec.CacheAccessor.Read(Of EntityReportLinkInfo)() Where erl.EntityID = objEntity.EntityID).ToList()

                Dim lst As New List(Of Guid)
                lst.Add(omID)
                For Each erl As EntityReportLinkInfo In lstExisting
                    erl.Remove(Nothing, True, False, False)
                Next
                objEntity.Update()

                Dim rep As Report
                ' Each tag gets its own new report of type eTags with a fresh ID plus a link to
                ' the entity, so a repeated tag produces two reports.
                For Each strTag As String In lstTags
                    rep = Report.CreateReport(m_objSpec)
                    rep.ReportID = Guid.NewGuid
                    rep.ReportEnum = Report.enumReportTypes.eTags
                    rep.ReportName = strTag
                    rep.Add()

                    Dim erli As EntityReportLinkInfo = New EntityReportLinkInfo With {
                        .EntityID = objEntity.EntityID,
                        .ReportID = rep.ReportID
                    }
                    erli.ParentSpec = objEntity.ParentSpec
                    erli.Add()
                Next

                objEntity.Update()
                objEntity.ParentSpec.SaveListManager.SaveStructure()
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try
    End Sub

#End Region

#Region "Cleanup"

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Me.disposedValue = False Then
            If disposing Then
                ' The observer is removed first so that no notification reaches a half-cleared
                ' instance. When disposing is False, only the disposed flag is set.
                NotificationCentre.DefaultCentre.RemoveObserver(Me)

                If Not Me.m_objSorter Is Nothing Then Me.m_objSorter.Dispose()
                Me.m_objSorter = Nothing
                m_objSpec = Nothing
                m_objSystem = Nothing
                m_objClassificationItem = Nothing
                m_objSchedule = Nothing
                m_objInvokeRef = Nothing
                m_objLicenceInfo = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Put cleanup code in Dispose(ByVal disposing As Boolean)
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' pass True in dispose method to clean managed and unmanaged resources.
        Dispose(True)
        ' Suppresses finalization for this instance once the managed cleanup has run.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
