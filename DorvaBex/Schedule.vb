' Models one schedule in a specification: a set of entities linked to it through ScheduleLinkInfo
' records, which are read from the parent specification's cache. Persisted fields sit behind
' property setters that call OnPropertyChanged only on a real change. Linking and removal methods
' also record this schedule as an editor with the save list manager and post notifications.
' GetScheduleXML renders the page: it gathers each included entity's XML, then GetScheduleTableXML
' adds the header, suffixes, "used by" lists and a keyword tree kept in RootNode, which
' AddHorizontalData reuses for non-vertical layouts. Check-out and check-in send the schedule and
' its linked entities to the multiplayer manager and copy back the returned lock details.
Imports Microsoft.VisualBasic.Logging
Imports System.Web
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Microsoft.ApplicationInsights
Public Class Schedule : Inherits QUAVOVEXSpecObject : Implements ICheckOutable

    'persisted fields
    Private m_objScheduleID As Guid
    ''' <summary>
    ''' These fields back the persisted properties below. Nullable ones stay Nothing until set.
    ''' GetScheduleInstanceType and GetScheduleXML fill ScheduleType and IsVertical on demand.
    ''' </summary>
    Private m_strTitle As String
    Private m_bIsVertical As System.Nullable(Of Boolean)
    ''' <summary>
    ''' Holds a ScheduleTypes value as an Integer. Nothing means the type has not been decided yet,
    ''' and GetScheduleInstanceType then infers it from the first link.
    ''' </summary>
    Private m_intScheduleType As System.Nullable(Of Integer)
    Private m_strReferenceID As String
    Private m_strCreatedUserID As String
    Private m_objCreatedDate As System.Nullable(Of Date)
    Private m_strModifiedByUserID As String
    Private m_objModifiedByDate As System.Nullable(Of Date)
    ''' <summary>
    ''' The three check-out fields are written by their setters without OnPropertyChanged, unlike
    ''' the fields above.
    ''' </summary>
    Private m_strCheckedOutUserID As String
    Private m_objCheckedOutDate As System.Nullable(Of Date)
    Private m_strCheckedOutMachine As String
    Private m_bExcluded As Boolean
    Private m_strCawsNotation As String

    'none persisted fields
    Private m_objRootNode As TreeNode

    Public Overloads Property ScheduleID As Guid
        Get
            Return m_objScheduleID
        End Get
        Set(value As Guid)
            ' Every persisted setter follows this pattern: compare, keep the old value, store,
            ' then call OnPropertyChanged with the property name and the old value. An unchanged
            ' assignment raises nothing.
            If value <> m_objScheduleID Then
                Dim prevValue As Guid = m_objScheduleID
                m_objScheduleID = value
                OnPropertyChanged("ScheduleID", prevValue)
            End If
        End Set
    End Property

    Public Overloads Property Title As String
        Get
            Return m_strTitle
        End Get
        Set(value As String)
            ' VB string <> treats Nothing and "" as equal, so changing Title from Nothing to ""
            ' (or back) stores nothing and raises no change.
            If value <> m_strTitle Then
                Dim prevValue As String = m_strTitle
                m_strTitle = value
                OnPropertyChanged("Title", prevValue)
            End If
        End Set
    End Property

    Public Overloads Property IsVertical As System.Nullable(Of Boolean)
        Get
            Return m_bIsVertical
        End Get
        Set(value As System.Nullable(Of Boolean))
            ' Nullable Equals treats Nothing and False as different, so moving from unset to False
            ' does raise the change.
            If Not m_bIsVertical.Equals(value) Then
                Dim prevValue As System.Nullable(Of Boolean) = m_bIsVertical
                m_bIsVertical = value
                OnPropertyChanged("IsVertical", prevValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsExcluded and Excluded share m_bExcluded. Setting either one raises the change under the
    ''' name "Excluded".
    ''' </summary>
    Public Overrides Property IsExcluded As Boolean
        Get
            Return Me.Excluded
        End Get
        Set(value As Boolean)
            Me.Excluded = value
        End Set
    End Property

    Public Overloads Property Excluded As Boolean
        Get
            Return m_bExcluded
        End Get
        Set(value As Boolean)
            If Not m_bExcluded.Equals(value) Then
                Dim prevValue As Boolean = m_bExcluded
                m_bExcluded = value
                OnPropertyChanged("Excluded", prevValue)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Type of components on Schedule (Product or System)
    ''' </summary>
    Public Overloads Property ScheduleType As System.Nullable(Of Integer)
        Get
            Return m_intScheduleType
        End Get
        Set(value As System.Nullable(Of Integer))
            If Not m_intScheduleType.Equals(value) Then
                Dim prevValue As System.Nullable(Of Integer) = m_intScheduleType
                m_intScheduleType = value
                OnPropertyChanged("ScheduleType", prevValue)
            End If
        End Set
    End Property

    Public Overloads Property CAWSNotation As String
        Get
            ' Nothing is returned as "", so callers, the XML and GetScheduleEntities never see
            ' Nothing from this property.
            Return If(m_strCawsNotation Is Nothing, "", m_strCawsNotation)
        End Get
        Set(value As String)
            If value <> m_strCawsNotation Then
                Dim prevValue As String = m_strCawsNotation
                m_strCawsNotation = value
                OnPropertyChanged("CAWSNoation", prevValue)
            End If
        End Set
    End Property

    Public Overloads Property ReferenceID As String
        Get
            Return m_strReferenceID
        End Get
        Set(value As String)
            If value <> m_strReferenceID Then
                Dim prevValue As String = m_strReferenceID
                m_strReferenceID = value
                OnPropertyChanged("ReferenceID", prevValue)
            End If
        End Set
    End Property

    Public Overloads Property CreatedUserID As String
        Get
            Return m_strCreatedUserID
        End Get
        Set(value As String)
            If value <> m_strCreatedUserID Then
                Dim prevValue As String = m_strCreatedUserID
                m_strCreatedUserID = value
                OnPropertyChanged("CreatedUserID", prevValue)
            End If
        End Set
    End Property

    Public Overloads Property CreatedDate As System.Nullable(Of Date)
        Get
            Return m_objCreatedDate
        End Get
        Set(value As System.Nullable(Of Date))
            If Not m_objCreatedDate.Equals(value) Then
                Dim prevValue As System.Nullable(Of Date) = m_objCreatedDate
                m_objCreatedDate = value
                OnPropertyChanged("CreatedDate", prevValue)
            End If
        End Set
    End Property

    Public Overloads Property ModifiedByUserID As String
        Get
            Return m_strModifiedByUserID
        End Get
        Set(value As String)
            If value <> m_strModifiedByUserID Then
                Dim prevValue As String = m_strModifiedByUserID
                m_strModifiedByUserID = value
                OnPropertyChanged("ModifiedByUserID", prevValue)
            End If
        End Set
    End Property

    Public Overloads Property ModifiedByDate As System.Nullable(Of Date)
        Get
            Return m_objModifiedByDate
        End Get
        Set(value As System.Nullable(Of Date))
            If Not m_objModifiedByDate.Equals(value) Then
                Dim prevValue As System.Nullable(Of Date) = m_objModifiedByDate
                m_objModifiedByDate = value
                OnPropertyChanged("ModifiedByDate", prevValue)
            End If
        End Set
    End Property


    Public Property CheckedOutUserId As String Implements ICheckOutable.CheckedOutUserId
        Get
            Return Me.m_strCheckedOutUserID
        End Get
        Set(value As String)
            ' Check-out setters only store the new value. They do not call OnPropertyChanged, so
            ' lock details copied in from the multiplayer manager are not reported as property
            ' changes.
            If value <> m_strCheckedOutUserID Then
                Dim prevValue As String = m_strCheckedOutUserID
                m_strCheckedOutUserID = value
            End If
        End Set
    End Property

    Public Property CheckedOutTime As Date? Implements ICheckOutable.CheckedOutTime
        Get
            Return Me.m_objCheckedOutDate
        End Get
        Set(value As Date?)
            If Not m_objCheckedOutDate.Equals(value) Then
                Dim prevValue As Date? = m_objCheckedOutDate
                m_objCheckedOutDate = value
            End If
        End Set
    End Property

    Public Property CheckedOutMachine As String Implements ICheckOutable.CheckedOutMachine
        Get
            Return Me.m_strCheckedOutMachine
        End Get
        Set(value As String)
            If value <> m_strCheckedOutMachine Then
                Dim prevValue As String = m_strCheckedOutMachine
                m_strCheckedOutMachine = value
            End If
        End Set
    End Property

    <Obsolete("Unused in this class. Remove from interface?")>
    Public Property CheckedOutLockCount As System.Nullable(Of Integer) Implements ICheckOutable.CheckedOutLockCount
        Get

        End Get
        Set(value As System.Nullable(Of Integer))

        End Set
    End Property

    ''' <summary>
    ''' Gives the modified date as day/month/year, followed by a space and the modifier's user ID
    ''' when that is known. It is "" when there is no modified date. The slash in the custom format
    ''' becomes the current culture's date separator.
    ''' </summary>
    Public ReadOnly Property UpdateInfoText As String
        Get
            Dim strText As String = String.Empty

            If Me.ModifiedByDate IsNot Nothing Then
                If Not String.IsNullOrEmpty(Me.ModifiedByUserID) Then
                    strText = Me.ModifiedByDate.Value.ToString("dd/MM/yyyy") & " " & Me.ModifiedByUserID
                Else
                    strText = Me.ModifiedByDate.Value.ToString("dd/MM/yyyy")
                End If
            End If

            Return strText
        End Get
    End Property

    ''' <summary>
    ''' Same format as UpdateInfoText, except that a line break separates the created date from the
    ''' user ID. Used for the "Created" header element.
    ''' </summary>
    Private ReadOnly Property CreatedInfoText As String
        Get
            Dim strText As String = String.Empty

            If Me.CreatedDate IsNot Nothing Then
                If Not String.IsNullOrEmpty(Me.CreatedUserID) Then
                    strText = Me.CreatedDate.Value.ToString("dd/MM/yyyy") & Environment.NewLine & Me.CreatedUserID
                Else
                    strText = Me.CreatedDate.Value.ToString("dd/MM/yyyy")
                End If
            End If

            Return strText

        End Get
    End Property

    ''' <summary>
    ''' Gets the number of links to the schedule
    ''' </summary>
    Public ReadOnly Property LinkCount As Integer
        Get
            ' Counts only links whose Excluded flag is False. Links whose entity is not loaded
            ' have already been dropped by GetScheduleLinks.
            Return Me.GetScheduleLinks().Where(Function(sli) Not sli.Excluded).Count
        End Get
    End Property

    ''' <summary>
    ''' The keyword tree is rebuilt by GetScheduleKeywordList on every render and read again by
    ''' AddHorizontalData. It is never persisted.
    ''' </summary>
    Private Property RootNode As TreeNode
        Get
            Return Me.m_objRootNode
        End Get
        Set(value As TreeNode)
            m_objRootNode = value
        End Set
    End Property

    ''' <summary>
    ''' Builds an unsaved schedule with a fresh ID, vertical layout, included and marked dirty. It
    ''' is not added to any cache here. The created user is recorded only when someone is logged in.
    ''' </summary>
    Public Shared Function CreateSchedule(objParent As Specification, type As Schedule.ScheduleTypes) As Schedule
        Dim objNewSchedule As New Schedule

        objNewSchedule.ScheduleID = Guid.NewGuid
        objNewSchedule.CreatedDate = DateTime.Now
        objNewSchedule.IsVertical = True
        objNewSchedule.IsExcluded = False
        objNewSchedule.IsDirty = True
        objNewSchedule.ScheduleType = type

        If QUAVOVEXSpecMan.LoggedInUser IsNot Nothing Then
            objNewSchedule.CreatedUserID = QUAVOVEXSpecMan.LoggedInUser.UserID
        End If

        ' ParentSpec is assigned last, after all the property setters above have already called
        ' OnPropertyChanged.
        objNewSchedule.ParentSpec = objParent

        Return objNewSchedule

    End Function

    ''' <summary>
    ''' Links any cached entity that shares this schedule's CAWS notation but has no link yet.
    ''' Linking runs only when such entities outnumber the current links. For example, with 5
    ''' matching entities and 3 links, Except yields each matching entity that is not a linked
    ''' entity, and each is linked. Errors are logged and not rethrown.
    ''' </summary>
    Public Sub SyncScheduleLinks()
        Try
            Dim schedLinks = Me.GetScheduleLinks()
            Dim eScheduleLinks() As Entity = (From schedLink As ScheduleLinkInfo In schedLinks Select schedLink.EntityLink).ToArray
            Dim entities() As Entity = Me.GetScheduleEntities()
            If entities.Count > eScheduleLinks.Count Then
                Dim missingEntities = entities.Except(eScheduleLinks)
                For Each missingEnt In missingEntities
                    ' No editor IDs are passed, and the structural save type is used for each new
                    ' link.
                    Me.LinkWithEntities(missingEnt, Nothing, SaveListItemType.Structural)
                Next
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, $"There wasa problem syncing entities to schedule links: {ex.ToString}")
        End Try

    End Sub

    ''' <summary>
    ''' For each entity of the classification item, this re-includes the schedule, reuses or creates
    ''' the entity's link, and records this schedule as an editor on the save list items of the
    ''' entity's parent systems. When the entity has no parent systems, the entity itself is used.
    ''' With no entities, the loop does nothing, but the update notification is still posted.
    ''' </summary>
    Public Sub LinkWithAllEntities(objClassificationItem As ClassificationItem, Optional ByVal bFireCreateNotification As Boolean = False)

        ' Written straight to the field, so the notation is replaced without OnPropertyChanged.
        Me.m_strCawsNotation = objClassificationItem.CAWSNotation

        For Each objEntity In objClassificationItem.GetEntities

            ' These run inside the loop, so the schedule is only re-included and made dirty when
            ' the item has at least one entity.
            Me.IsExcluded = False

            If Not Me.IsDirty Then
                Me.IsDirty = True
            End If

            Dim boolLinked As Boolean = False
            For Each objDocLink In objEntity.GetScheduleLinks()
                If objDocLink.ScheduleID.Equals(Me.ScheduleID) Then
                    ' An excluded link to this schedule is re-included and updated with this
                    ' schedule as editor. An included one is left untouched. Either way, no new
                    ' link is made.
                    If objDocLink.IsExcluded Then
                        objDocLink.IsExcluded = False
                        objDocLink.Update(New List(Of Guid) From {Me.ScheduleID})
                        boolLinked = True
                        Exit For
                    Else
                        boolLinked = True
                        Exit For
                    End If
                End If
            Next
            If Not boolLinked Then
                'create link between component and schedule.
                Dim objScheduleLink As New ScheduleLinkInfo(objEntity, Me)
                objScheduleLink.Add(True, New List(Of Guid) From {Me.ScheduleID})

                objEntity.RaiseUpdateNotification()

            End If

            ' Save list items are tagged under the parent system IDs when there are any, otherwise
            ' under the entity's own ID.
            Dim objParentIDs() As Guid = objEntity.GetParentSystemIDs()
            If objParentIDs.Count > 0 Then
                For Each parId In objParentIDs
                    Me.ParentSpec.SaveListManager.AddEditorIdToExistingSaveListItems(parId, Me.ScheduleID)
                Next
            Else
                Me.ParentSpec.SaveListManager.AddEditorIdToExistingSaveListItems(objEntity.EntityID, Me.ScheduleID)
            End If

            objEntity.RaiseUpdateNotification()
        Next

        Me.RaiseUpdateNotification()
        ' The add notification is optional and always follows the update notification.
        If bFireCreateNotification = True Then
            Me.RaiseAddNotification()
        End If

    End Sub

    ''' <summary>
    ''' The notation is taken from the entity only while the field is empty or Nothing. If the
    ''' entity has a link to this schedule, excluded or not, that link is re-included
    ''' and updated. The method then returns without calling Me.Update. A new link is created
    ''' only when the entity has no link to this schedule.
    ''' </summary>
    Public Sub LinkWithEntities(objEntity As Entity, editorIds As List(Of Guid), saveListType As SaveListItemType)

        ' Set on the field directly, so the setter's change notification is skipped.
        If Me.m_strCawsNotation = "" Then
            Me.m_strCawsNotation = objEntity.CAWSNotation
        End If

        ' The Any test chooses between reusing a link and creating one. The loop then handles only
        ' the first link to this schedule.
        If objEntity.GetScheduleLinks.Where(Function(f) f.ScheduleID = Me.m_objScheduleID).Any Then
            For Each tmpDocLink In objEntity.GetScheduleLinks
                If tmpDocLink.ScheduleID = Me.m_objScheduleID Then
                    tmpDocLink.IsExcluded = False
                    tmpDocLink.Update(editorIds, saveListType)
                    Return
                End If
            Next
        Else
            Dim objScheduleLink As New ScheduleLinkInfo(objEntity, Me)
            objScheduleLink.Add(True, editorIds, saveListType)
            objEntity.RaiseUpdateNotification()
        End If

        ' Update also posts this schedule's update notification through the override further down.
        Me.Update(editorIds, saveListType)

    End Sub

    ''' <summary>
    ''' Does nothing while the schedule is excluded. Otherwise it removes every link, including
    ''' excluded ones, with this schedule as the editor. Each link and its entity then post update
    ''' notifications.
    ''' </summary>
    Public Sub UnscheduleAll()
        If Not Me.IsExcluded Then
            For Each tmpDocLink In Me.GetScheduleLinks()
                tmpDocLink.Remove(New List(Of Guid) From {ScheduleID}, True)
                tmpDocLink.RaiseUpdateNotification()
                tmpDocLink.EntityLink.RaiseUpdateNotification()
            Next
        End If
    End Sub

    ''' <summary>
    ''' The base removal runs first. The schedule is then stamped with the current time and user
    ''' through the setters. The structure is saved only for a persisted schedule on a structural
    ''' removal. The update notification is posted before the delete notification.
    ''' </summary>
    Public Overrides Sub Remove(objEditorIDs As List(Of Guid), isStructural As Boolean, Optional hardRemove As Boolean = False, Optional removeFromCache As Boolean = False)

        MyBase.Remove(objEditorIDs, isStructural, hardRemove, removeFromCache)

        Me.ModifiedByDate = DateTime.Now
        Me.ModifiedByUserID = UserUtility.LoggedInUserID

        If Me.IsPersisted Then
            If isStructural Then
                Me.ParentSpec.SaveListManager.SaveStructure()
            End If
        End If

        Me.RaiseUpdateNotification()
        Me.RaiseDeleteNotification()

    End Sub

    ''' <summary>
    ''' When no type is stored, the type is inferred from the first link in SortOrder: a
    ''' SystemOutline entity gives SystemOutline, and any other type gives Product. The result is
    ''' kept in the field without notification. With no stored type and no links, Value throws
    ''' InvalidOperationException.
    ''' </summary>
    Public Function GetScheduleInstanceType() As ScheduleTypes
        If Not Me.m_intScheduleType.HasValue Then
            Dim sLinksArray As ScheduleLinkInfo() = GetScheduleLinks()

            If sLinksArray.Any Then
                Select Case sLinksArray(0).EntityLink.Type
                    Case Entity.enumEntityType.SystemOutline
                        Me.m_intScheduleType = ScheduleTypes.SystemOutline
                        Exit Select
                    Case Else
                        Me.m_intScheduleType = ScheduleTypes.Product
                        Exit Select
                End Select
            End If

        End If

        Return CType(Me.m_intScheduleType.Value, ScheduleTypes)
    End Function

    ''' <summary>
    ''' Only two values exist, 0 and 1. Every alias equals one of them, so a comparison or Select
    ''' Case cannot tell, for example, Clause from Product.
    ''' </summary>
    Public Enum ScheduleTypes
        SystemOutline
        Product
        ' Other parts' names for the two kinds.
        System = SystemOutline : SystemScehdule = SystemOutline : AttributeSchedule = SystemOutline
        Clause = Product : Entity = Product : TechnicalDataSchedule = Product : QuantitySchedule = Product
    End Enum

    ''' <summary>
    ''' Copied onto each linked entity before its XML is built. It also decides whether outstanding
    ''' validate actions are fetched and appended to the page.
    ''' </summary>
    Public Property IncludeValidateInfo As Boolean = False

    ''' <summary>
    ''' Rebuilt on every read. Building it can set IsVertical, mark links excluded and replace
    ''' RootNode.
    ''' </summary>
    Public ReadOnly Property ScheduleXML As XDocument
        Get
            Return Me.GetScheduleXML()
        End Get
    End Property

    Private Function GetScheduleXML() As XDocument

        ' An unset orientation is fixed to vertical in the field itself, without
        ' OnPropertyChanged. Later code can then read IsVertical as a plain Boolean.
        If Not Me.m_bIsVertical.HasValue Then
            Me.m_bIsVertical = True
        End If


        Dim postedEntities As New List(Of Entity)
        ' Collects the XML of every entity shown on the page. GetScheduleTableXML and
        ' GetScheduleKeywordList later search it by entity ID.
        Dim eElement As XElement =
            New XElement("Ents")
        ' Links come in SortOrder. An excluded link is skipped. An included link whose entity is
        ' excluded is marked excluded and updated with the Editor save type, so entity exclusion
        ' is copied onto the link while the page renders.
        For Each schedLink As ScheduleLinkInfo In Me.GetScheduleLinks()
            Dim childEnt As Entity = schedLink.EntityLink
            childEnt.IncludeValidateInfo = Me.IncludeValidateInfo
            If Not schedLink.IsExcluded Then
                If Not childEnt.IsExcluded Then
                    If TypeOf childEnt Is SystemEntity Then
                        eElement.Add(childEnt.GetXML())
                    Else
                        eElement.Add(childEnt.GetXML())
                    End If
                    ' Only entities whose XML went into the Ents element are passed on, which
                    ' GetScheduleKeywordList relies on when it looks them up with First.
                    postedEntities.Add(childEnt)
                Else
                    schedLink.IsExcluded = True
                    schedLink.Update(Nothing, SaveListItemType.Editor)
                End If
            End If
        Next

        Dim vActions As New List(Of ValidateAction)
        If Me.IncludeValidateInfo Then
            vActions = ValidateActionMinimiser.GetOutstandingValidateActionsForEntities(Me.ParentSpec, postedEntities)
        End If

        postedEntities.OrderBy(Function(x) x.SortOrder)

        ' Builds the Sched element from the posted entities. It also writes extra children into Pr
        ' and PEnts elements inside eElement, so those appear in the page's Ents section too.
        Dim stElement As XElement = Me.GetScheduleTableXML(postedEntities, eElement)

        ' The page wraps classification and notation placeholders left empty, the title and the
        ' raw check-out details. The check-out time uses the default date ToString, and an unset
        ' time becomes "".
        Dim objRtn As New XDocument(
            New XDeclaration("1.0", "utf-8", Nothing),
            New XElement("QUAVOVEXPage",
                         New XAttribute("xmlns", ""),
                         New XElement("PInf",
                                      New XElement("Tpe", "SCHEDULE"),
                                      New XElement("ClsG", ""),
                                      New XElement("ClsSG", ""),
                                      New XElement("ClsWS", ""),
                                      New XElement("ClsT", ""),
                                      New XElement("Ttl", Me.Title),
                                      New XElement("checkedOutUserId", Me.CheckedOutUserId),
                                      New XElement("checkedOutDate", If(Me.CheckedOutTime Is Nothing, "", Me.CheckedOutTime.Value.ToString)),
                                      New XElement("checkedOutMachine", Me.CheckedOutMachine)
                                      ),
                          New XElement("Not", ""),
                          New XElement("CawsNot", ""),
                          New XElement("GncID", ""),
                          eElement,
                          stElement
                          )
            )

        ' Validate actions are added only when the option is on and at least one action is
        ' outstanding.
        If Me.IncludeValidateInfo And vActions.Count > 0 Then
            ValidateActionMinimiser.AddValidateActionsXMLToSystemOrSection(objRtn, vActions, True)
        End If

        Return objRtn

    End Function

    ''' <summary>
    ''' For each entity, this adds an EntitySuffix element with its ID and parked flag. It then
    ''' looks up the entity's Ent element by ID text and keeps that element's first PEnts descendant
    ''' as its "used by" list. AddHorizontalData pairs these lists with the suffixes by position.
    ''' </summary>
    Private Function GetScheduleTableXML(objEntities As List(Of Entity), objEntitiesElement As XElement) As XElement

        Dim objEntitiesElements As New List(Of XElement)
        Dim eArray() As Entity = objEntities.Where(Function(e) Not e.IsExcluded).ToArray()
        Dim allEnts As New List(Of XElement)
        Dim relatedEntityElement As XElement
        Dim docText As XElement


        For Each ent As Entity In eArray
            ' The suffix text becomes the element value. AddHorizontalData later moves that text
            ' into an rwName attribute.
            allEnts.Add(New XElement("EntitySuffix",
                                     New XAttribute("id", ent.EntityID),
                                     New XAttribute("isParked", ent.IsParked),
                                     ent.Suffix))
            Dim parenID As String = ent.EntityID.ToString
            ' Matches on the first ID child's text against the Guid's default string form.
            relatedEntityElement = (From relEnt As XElement In objEntitiesElement.Descendants(XName.Get("Ent", ""))
                                    Where relEnt.Elements(XName.Get("ID", "")).Value = parenID).FirstOrDefault()
            ' An Ent with no PEnts still adds an entry, as Nothing. The loop below skips Nothing
            ' entries.
            If relatedEntityElement IsNot Nothing Then
                relatedEntityElement = relatedEntityElement.Descendants(XName.Get("PEnts", "")).FirstOrDefault()
                objEntitiesElements.Add(relatedEntityElement)
            End If
        Next

        For Each elem As XElement In objEntitiesElements
            If elem IsNot Nothing Then
                For Each elems As XElement In elem.Elements
                    ' When the first Txt child contains "type", the title is the parent entity
                    ' title plus " type " and the last character of Txt. For example, Txt "Door
                    ' type A" gives "<parent title> type A". Otherwise it is the parent title
                    ' alone.
                    If elems.Elements(XName.Get("Txt", "")).Value.Contains("type") Then
                        docText = New XElement("SchedUsedByTitle",
                                                   elems.Elements(XName.Get("parentEntityTitle", "")).Value & " type " & elems.Elements(XName.Get("Txt", "")).Value.Last)
                    Else
                        docText = New XElement("SchedUsedByTitle",
                                                   elems.Elements(XName.Get("parentEntityTitle", "")).Value)
                    End If
                    ' Added in place, so the title also appears under the PEnts in the page's Ents
                    ' section. The UsedBy element below receives copies, because LINQ to XML
                    ' clones elements that already have a parent.
                    elems.Add(docText)
                Next
            End If

        Next

        ' The header reuses CreatedInfoText and UpdateInfoText. CheckedOut is the short date and
        ' user ID separated by a space, or a lone space followed by the user ID when the time is
        ' unset.
        Dim schedInf As New XElement("Header",
                                     New XElement("Title", Me.Title),
                                     New XElement("SchedID", Me.ScheduleID.ToString),
                                     New XElement("IsVertical", Me.IsVertical),
                                     New XElement("Ref", ""),
                                     New XElement("Created", Me.CreatedInfoText),
                                     New XElement("Modified", Me.UpdateInfoText),
                                     New XElement("CheckedOut", If(Me.CheckedOutTime Is Nothing, "", Me.CheckedOutTime.Value.ToString("d")) & " " & Me.CheckedOutUserId)
                                     )


        ' Must run before AddHorizontalData, because it rebuilds RootNode and adds entityID
        ' markers to the Pr elements that AddHorizontalData filters on.
        Dim docKeywords As XElement = Me.GetScheduleKeywordList(eArray, objEntitiesElement)
        ' isSystem is True only when every entity's Type is 0, which includes the case of no
        ' entities.
        Dim isSched As Boolean = objEntities.Any(Function(e) e.Type <> 0)

        Dim newDocClass As String = ""
        Dim hElement As New XElement("Horizontal")
        ' IsVertical has a value by now, because GetScheduleXML set it. A False value fills the
        ' Horizontal element, and any other value leaves it empty.
        If Not Me.IsVertical Then
            hElement = Me.AddHorizontalData(allEnts, objEntitiesElements, docKeywords)
        End If

        ' The Entities and UsedBy lists hold elements in entity order.
        Dim s As XElement = New XElement("Sched",
                                             New XAttribute("isSystem", Not (isSched)),
                                             New XAttribute("ci", newDocClass),
                                             schedInf,
                                             New XElement("Entities", allEnts),
                                             New XElement("UsedBy", objEntitiesElements),
                                             docKeywords,
                                             hElement
                                             )


        Return s
    End Function

    Private Function GetScheduleKeywordList(objEntities As Entity(), objEntitiesElement As XElement) As XElement

        'get unique keywords
        Dim sUniqueKeywords As New Dictionary(Of String, Keyword)
        ' Maps each unique keyword ID to one Pr element per entity, in entity order. Entities
        ' without a value get a Pr/Empty placeholder. For example, with 3 entities and keyword K
        ' set on the first and third, K maps to [Pr(e1), Pr/Empty, Pr(e3)].
        Dim sUniqueKeywordvalues As New Dictionary(Of String, List(Of XElement))
        'recursively get go through entity keywords to get unmatched keywords.
        'setup root node.
        Me.RootNode = New TreeNode("ROOT")
        Dim kElement As XElement
        ' Fills RootNode from each entity's first-level keywords and their children. The first
        ' occurrence of a keyword ID decides where it sits in the tree.
        For Each objEntity As Entity In objEntities
            Me.GetUniqueKeywords(objEntity.GetFirstLevelKeywords(), sUniqueKeywords, Me.RootNode)
        Next
        'create keyword selection dictionary with keyword as ID.
        For Each objKeyword As Keyword In sUniqueKeywords.Values
            If Not sUniqueKeywordvalues.ContainsKey(objKeyword.QUAVOVEXKeywordID) Then
                sUniqueKeywordvalues.Add(objKeyword.QUAVOVEXKeywordID, New List(Of XElement))
            End If
        Next

        Dim parenID As String
        Dim tmpEntElement As XElement

        For Each entt In objEntities
            parenID = entt.EntityID.ToString
            ' Uses First, so every entity passed in must have an Ent element with its ID.
            ' GetScheduleXML only posts entities whose XML was added.
            tmpEntElement = (From relEnt As XElement In objEntitiesElement.Descendants(XName.Get("Ent", ""))
                             Where relEnt.Elements(XName.Get("ID", "")).Value = parenID).First

            For Each kv In sUniqueKeywordvalues
                Dim prsds As IEnumerable(Of XElement) = tmpEntElement.Descendants(XName.Get("Pr", ""))
                Dim kwPr As XElement = (From prd As XElement In prsds
                                        Where prd.Elements(XName.Get("quavovexKeywordID", "")).Value = kv.Key).FirstOrDefault()
                Dim tmpKwList As List(Of XElement) = sUniqueKeywordvalues.Item(kv.Key)
                If kwPr IsNot Nothing Then
                    ' The entityID child is added to the Pr in place. AddHorizontalData later uses
                    ' it to keep only each entity's own values.
                    kwPr.Add(New XElement("entityID", parenID))
                    tmpKwList.Add(kwPr)
                Else
                    tmpKwList.Add(New XElement("Pr", New XElement("Empty")))
                End If
                'NB does not overwrite existing entry thus only have to test for key.
            Next
        Next

        ' The copy constructor gives a fresh, empty Keywords element that ParseKeywords fills.
        kElement = New XElement(New XElement("Keywords", ""))

        Me.ParseKeywords(Me.RootNode, kElement, sUniqueKeywordvalues)

        Return kElement

    End Function

    Private Sub GetUniqueKeywords(objKeywords As Keyword(), objUniqueKeywords As Dictionary(Of String, Keyword), objParentNode As TreeNode)

        ' Works depth first. A keyword ID already seen anywhere is skipped together with its
        ' children. Each ID therefore appears once in the tree, and a keyword listed among its own
        ' descendants does not recurse forever.
        For Each objKeyword As Keyword In objKeywords
            'check for unqique keywords
            If Not objUniqueKeywords.ContainsKey(objKeyword.QUAVOVEXKeywordID) Then
                objUniqueKeywords.Add(objKeyword.QUAVOVEXKeywordID, objKeyword)
                Dim objNode As New TreeNode
                objNode.Tag = objKeyword
                objParentNode.Nodes.Add(objNode)
                Dim objChildKeywords As Keyword() = objKeyword.GetChildKeywords(False).ToArray
                If objChildKeywords.Any Then
                    Me.GetUniqueKeywords(objChildKeywords, objUniqueKeywords, objNode)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Walks the keyword tree depth first and builds child keywords before their parent. A node
    ''' whose ID has no entry in the values dictionary is left out, and its built children are left
    ''' out with it.
    ''' </summary>
    Private Sub ParseKeywords(objParentNode As TreeNode, ByRef objKeywords As XElement, objKeywordValues As Dictionary(Of String, List(Of XElement)))

        For Each objNode As TreeNode In objParentNode.Nodes
            Dim kElement As XElement
            Dim objKeyword As Keyword = DirectCast(objNode.Tag, Keyword)
            Dim objchildkeywords As New XElement("ChildKeywords", "")
            If objNode.Nodes.Count > 0 Then
                Me.ParseKeywords(objNode, objchildkeywords, objKeywordValues)
            End If

            'check keyword has values for all entities if not do not add
            'check all entities have values for 
            Dim boolParked As Boolean = True
            ' isParked and isExcluded stay True unless some value carries "false". A Pr/Empty
            ' placeholder has neither child, and VB compares the missing value as "", so it never
            ' clears them. A keyword whose values are all placeholders is therefore reported as
            ' parked and excluded.
            Dim boolExcluded As Boolean = True
            Dim isComponent As Boolean = False

            If objKeywordValues.ContainsKey(objKeyword.QUAVOVEXKeywordID) Then

                For Each prsdEnt As XElement In objKeywordValues.Item(objKeyword.QUAVOVEXKeywordID)

                    ' isComponent becomes True when any value examined has an iscomp attribute of
                    ' "true".
                    If prsdEnt.@iscomp = "true" Then
                        isComponent = True
                    End If

                    If prsdEnt.Elements("isExcluded").Value = "false" Then
                        boolExcluded = False
                    End If

                    If prsdEnt.Elements("isParked").Value = "false" Then
                        boolParked = False
                    End If

                    If boolParked = False AndAlso boolExcluded = False Then
                        Exit For
                    End If

                Next

                kElement = New XElement("Keyword",
                                               New XAttribute("id", objKeyword.KeywordID),
                                               New XAttribute("quavovexKeywordID", objKeyword.QUAVOVEXKeywordID),
                                               New XAttribute("isParked", boolParked),
                                               New XAttribute("isExcluded", boolExcluded),
                                               New XAttribute("isComponent", isComponent),
                                               New XElement("Name", objKeyword.KeywordName),
                                               New XElement("Values", objKeywordValues.Item(objKeyword.QUAVOVEXKeywordID)),
                                               objchildkeywords)
                ' The values list is placed under Values. Pr elements that already have a parent
                ' are cloned there.
                objKeywords.Add(kElement)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Builds the horizontal layout: a detached copy of the keyword tree with depth and column
    ''' counts, then one row per entity suffix holding that entity's used-by list and its own
    ''' keyword values. Any exception is shown in a message box, and an empty Horizontal element is
    ''' returned so the page still builds.
    ''' </summary>
    Private Function AddHorizontalData(objSuffixes As List(Of XElement), objUsedBy As List(Of XElement), objKeywords As XElement) As XElement

        Try
            Dim suffixes As New List(Of XElement)
            ' Parsing the serialized text gives detached deep copies, so removing Values and
            ' setting attributes below leave objKeywords and the suffix elements unchanged.
            Dim allKwds As XElement = XElement.Parse(objKeywords.ToString)

            For Each suf In objSuffixes
                suffixes.Add(XElement.Parse(suf.ToString))
            Next

            Dim horizontalElement As XElement = New XElement("Horizontal")
            Dim hasUsedBy As Boolean = False
            horizontalElement.Add(allKwds)

            ' Only one non-Nothing used-by entry is needed to add the "Shared by" column.
            For Each usedByElement As XElement In objUsedBy
                If usedByElement IsNot Nothing Then
                    hasUsedBy = True
                    Exit For
                End If
            Next

            If hasUsedBy = True Then
                Dim kwdsEl As XElement = horizontalElement.Descendants(XName.Get("Keywords", "")).FirstOrDefault()
                Dim usedByKw As XElement = New XElement("Keyword", New XAttribute("id", "UsedBy"), New XAttribute("quavovexKeywordID", "UsedBy"), New XAttribute("isParked", "false"),
                                                         New XAttribute("isExcluded", "false"), New XAttribute("isComponent", "false"), New XElement("Name", "Shared by"), New XElement("ChildKeywords", ""))
                ' The pseudo-keyword goes first, so it becomes the leading column.
                kwdsEl.AddFirst(usedByKw)
            End If

            '"depth" attrubute for first set of tables number of child keywords deep.
            Dim depth As Integer = 0
            ' depth is 1 when no keyword has children, 2 when there is one level of child
            ' keywords, and 3 when there are two or more levels, since the check stops at
            ' grandchildren.
            If horizontalElement.Descendants("ChildKeywords").Elements("Keyword").Any Then
                If horizontalElement.Descendants("ChildKeywords").Elements("Keyword").Descendants("ChildKeywords").Elements("Keyword").Any Then
                    depth = 3
                Else
                    depth = 2
                End If
            Else
                depth = 1
            End If

            horizontalElement.SetAttributeValue("depth", depth)

            'bin value elements from html structure.
            horizontalElement.Descendants("Values").Remove()

            'add "cols" attributes
            Dim cCount As Integer
            ' For a keyword with children, the count starts at 0 for a component and 1 otherwise.
            ' Each child adds 1 unless it is a component with children, and then adds its own
            ' child count. For example, a non-component with two non-component children, one
            ' holding 3 grandchildren, gets 1 + 1 + (1 + 3) = 6.
            For Each kElem As XElement In horizontalElement.Descendants("Keyword")
                If kElem.Elements("ChildKeywords").Elements.Any Then
                    If CBool(kElem.@isComponent) Then
                        cCount = 0
                    Else
                        cCount = 1
                    End If
                    For Each chKwElem As XElement In kElem.Elements("ChildKeywords").Elements
                        If Not CBool(chKwElem.@isComponent) Then
                            cCount += 1
                        ElseIf Not chKwElem.Elements("ChildKeywords").Elements.Any Then
                            cCount += 1
                        End If
                        If chKwElem.Elements("ChildKeywords").Elements.Any Then
                            cCount += chKwElem.Elements("ChildKeywords").Elements.Count
                        End If
                    Next
                    kElem.SetAttributeValue("cols", cCount)
                End If
            Next

            'Need to test which documents have been filtered.
            Dim testIds As List(Of String) = horizontalElement.Descendants("Keyword").Where(Function(fkw) fkw.@isExcluded = "false").Select(Function(se As XElement) se.Elements("Name").Value).ToList
            ' The suffix copies become one row element per entity, in entity order.
            Dim verElement = New XElement("Entities", suffixes)
            horizontalElement.Add(verElement)

            Dim nCount As Integer = 0
            For Each x As XElement In verElement.Elements

                Dim objKeywordss = (New XElement("Keywords", ""))
                Dim keywordsElement = New XElement(objKeywordss)
                Dim kwVal As New Dictionary(Of String, List(Of XElement))

                ' The suffix text moves into the rwName attribute. Assigning "" then removes the
                ' element's content.
                x.SetAttributeValue("rwName", x.Value)
                x.Value = ""

                If hasUsedBy = True Then
                    ' Rows take used-by lists by position. Add ignores a Nothing entry, but nCount
                    ' still advances, which keeps later rows aligned.
                    x.Add(objUsedBy(nCount))
                    nCount += 1
                End If

                Dim dId As String = x.@id
                ' Each row gets a full copy of the original keywords, whose Values were not
                ' removed.
                x.Add(XElement.Parse(objKeywords.ToString))

                ' Keeps only Pr elements tagged with this row's entity ID. Placeholders have no
                ' entityID, so they are dropped too.
                Dim otherPrs = x.Descendants("Pr").Where(Function(dk) Not dk.Elements("entityID").Value = dId).ToList
                For Each k As XElement In otherPrs
                    k.Remove()
                Next

                Dim entityPrs = objKeywords.Descendants("Pr").Where(Function(dk) dk.Elements("entityID").Value = dId).ToList
                Dim tn As String
                For Each u As XElement In entityPrs
                    tn = u.@id
                    If Not kwVal.ContainsKey(tn) Then
                        kwVal.Add(tn, New List(Of XElement))
                    End If
                    kwVal.Item(tn).Add(u)
                Next

                Me.ParseKeywords(Me.RootNode, keywordsElement, kwVal)

                'if par3 entity missing add "Empty" element
                For Each objKeyWord As XElement In x.Descendants("Keyword").ToList
                    objKeyWord.Name = "KwVal"
                    ' When this entity's Values element is empty after filtering, it gets a
                    ' Pr/Empty placeholder so every cell has content.
                    If objKeyWord.Elements("Values").FirstOrDefault().IsEmpty Then
                        Dim xElem As XElement = objKeyWord.Elements("Values").FirstOrDefault
                        Dim prElement As XElement = New XElement("Pr", New XElement("Empty"))
                        xElem.Add(prElement)
                    End If
                Next
            Next

            Return horizontalElement

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return New XElement("Horizontal")
        End Try


    End Function

    Private Shared Function CompareEntitiesBySuffix(x As Entity, y As Entity) As Integer
        If x Is Nothing OrElse x.DisplaySuffix Is Nothing Then
            If y Is Nothing OrElse y.DisplaySuffix Is Nothing Then
                Return 0
            Else
                ' If x is null and y is not null, y  
                ' is greater.
                Return -1
            End If
        Else ' x is not null
            If y Is Nothing OrElse y.DisplaySuffix Is Nothing Then
                ' ...and y is null, x is greater.
                Return 1
            Else
                Return x.DisplaySuffix.ToLower.CompareTo(y.DisplaySuffix.ToLower)
            End If
        End If
    End Function

    ''' <summary>
    ''' Requests locks for every given entity plus the schedule in one DoCheckout call, then copies
    ''' each returned item's time, user and machine back by ID. Entities also get the lock count.
    ''' First throws InvalidOperationException if a returned list lacks any requested ID.
    ''' </summary>
    Public Shared Sub CheckoutSchedule(ByRef objSchedule As Schedule, ByRef lstEntities As List(Of Entity))

        Dim schedGuid = objSchedule.ScheduleID

        Dim lst As New List(Of SelmeLia.ICheckoutItem)
        For Each objEnt In lstEntities
            lst.Add(objSchedule.ParentSpec.MultiplayerManager.CreateCheckoutItem(objEnt.EntityID, objEnt.Notation))
        Next
        lst.Add(objSchedule.ParentSpec.MultiplayerManager.CreateCheckoutItem(schedGuid, objSchedule.CAWSNotation))
        lst = objSchedule.ParentSpec.MultiplayerManager.DoCheckout(lst).ToList()

        Dim itm As SelmeLia.ICheckoutItem
        For Each objEnt In lstEntities
            itm = lst.Where(Function(e) e.ID = objEnt.EntityID).First
            objEnt.CheckedOutTime = itm.LastModified
            objEnt.CheckedOutUserId = itm.User
            objEnt.CheckedOutMachine = itm.MachineName
            objEnt.CheckedOutLockCount = itm.LockCount
        Next
        itm = lst.Where(Function(e) e.ID = schedGuid).First
        objSchedule.CheckedOutTime = itm.LastModified
        objSchedule.CheckedOutMachine = itm.MachineName
        objSchedule.CheckedOutUserId = itm.User
    End Sub

    ''' <summary>
    ''' Runs only when a user is logged in. It checks in the schedule together with the entities of
    ''' all its links, excluded ones included, and copies the returned lock details back the same
    ''' way as CheckoutSchedule.
    ''' </summary>
    Public Sub Checkin()
        Try

            If Not String.IsNullOrEmpty(UserUtility.LoggedInUserID) Then
                Dim lstEntities As New List(Of Entity)
                For Each objSchedLink As ScheduleLinkInfo In Me.GetScheduleLinks
                    lstEntities.Add(objSchedLink.EntityLink)
                Next

                Dim lst As New List(Of SelmeLia.ICheckoutItem)
                For Each objEnt In lstEntities
                    lst.Add(Me.ParentSpec.MultiplayerManager.CreateCheckoutItem(objEnt.EntityID, objEnt.Notation))
                Next
                lst.Add(Me.ParentSpec.MultiplayerManager.CreateCheckoutItem(Me.ScheduleID, Me.CAWSNotation))
                lst = Me.ParentSpec.MultiplayerManager.DoCheckin(lst, False).ToList()

                Dim itm As SelmeLia.ICheckoutItem

                Dim intCount As Integer = 0
                ' intCount walks lstEntities in step with the loop, so each returned item is
                ' written to the entity it was looked up for.
                For Each objEnt In lstEntities.ToArray
                    itm = lst.First(Function(e) e.ID = objEnt.EntityID)
                    lstEntities(intCount).CheckedOutTime = itm.LastModified
                    lstEntities(intCount).CheckedOutUserId = itm.User
                    lstEntities(intCount).CheckedOutMachine = itm.MachineName
                    lstEntities(intCount).CheckedOutLockCount = itm.LockCount
                    intCount += 1

                Next
                itm = lst.First(Function(e) e.ID = Me.ScheduleID)
                Me.CheckedOutTime = itm.LastModified
                Me.CheckedOutMachine = itm.MachineName
                Me.CheckedOutUserId = itm.User
            End If

        Catch ex As Exception
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Links with no loaded entity are dropped. Excluded links are kept, so callers filter on
    ''' exclusion themselves. Results are ordered by entity SortOrder.
    ''' </summary>
    ''' <summary>True when the schedule has a link to the given entity.</summary>
    Public Function HasEntityLink(ByVal entityID As Guid) As Boolean
        ' Counts excluded links too, unlike ContainsEntity.
        Return GetScheduleLinks().Any(Function(link) link.EntityID = entityID)
    End Function

    ''' <summary>
    ''' Queries the cache again on every call, and this class calls it often. It keeps links whose
    ''' entity is loaded and whose ScheduleID matches, sorted by the entity's SortOrder.
    ''' </summary>
    Public Overridable Function GetScheduleLinks() As ScheduleLinkInfo()

        Return (From s In Me.ParentSpec.CacheAccessor.Read(Of ScheduleLinkInfo)()
                Where s.EntityLink IsNot Nothing AndAlso s.ScheduleID = Me.ScheduleID
                Order By s.EntityLink.SortOrder).ToArray

    End Function

    ''' <summary>
    ''' Matching uses VB string equality, so a schedule with no notation, which reads as "", matches
    ''' entities whose notation is "" or Nothing.
    ''' </summary>
    Public Function GetScheduleEntities() As Entity()
        Return (From ents In Me.ParentSpec.CacheAccessor.Read(Of Entity)()
                Where ents.CAWSNotation = Me.CAWSNotation).ToArray
    End Function

    ''' <summary>
    ''' Only included links count. An excluded link to the entity gives False.
    ''' </summary>
    Public Function ContainsEntity(objGuid As Guid) As Boolean
        For Each objLink In Me.GetScheduleLinks
            If objLink.EntityID.Equals(objGuid) Then
                If Not objLink.IsExcluded Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Same test as the Guid overload, using the entity's ID.
    ''' </summary>
    Public Function ContainsEntity(objEnt As Entity) As Boolean

        Dim objParentGuid As Guid = objEnt.EntityID
        For Each objLink In Me.GetScheduleLinks
            If objLink.EntityID.Equals(objParentGuid) Then
                If Not objLink.IsExcluded Then
                    Return True
                End If
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' The base update runs first, then the schedule-level update notification is posted.
    ''' </summary>
    Public Overrides Sub Update(Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        MyBase.Update(objEditorIDs, saveQueueItemType)

        Me.RaiseUpdateNotification()
    End Sub

    ''' <summary>
    ''' Each schedule notification posts the base one first, then a ScheduleDataMapper message with
    ''' this schedule as sender and the parent specification under "Specification".
    ''' </summary>
    Public Overrides Sub RaiseUpdateNotification()
        MyBase.RaiseUpdateNotification()
        Dim objInfoHash As New Hashtable
        objInfoHash.Add("Specification", Me.ParentSpec)
        NotificationCentre.DefaultCentre.PostNotification("ScheduleDataMapper.Update", Me, objInfoHash)
    End Sub

    Public Overrides Sub RaiseAddNotification()
        MyBase.RaiseAddNotification()
        Dim objInfoHash As New Hashtable
        objInfoHash.Add("Specification", Me.ParentSpec)
        NotificationCentre.DefaultCentre.PostNotification("ScheduleDataMapper.Add", Me, objInfoHash)
    End Sub

    Public Overrides Sub RaiseDeleteNotification()
        MyBase.RaiseDeleteNotification()
        Dim objInfoHash As New Hashtable
        objInfoHash.Add("Specification", Me.ParentSpec)
        NotificationCentre.DefaultCentre.PostNotification("ScheduleDataMapper.Remove", Me, objInfoHash)
    End Sub

    ''' <summary>
    ''' Two objects of the same runtime type are equal when their ScheduleIDs match. Objects of
    ''' another type are compared by the base class.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        Else
            If obj.GetType <> Me.GetType Then
                Return MyBase.Equals(obj)
            Else
                Dim objSchedule As Schedule = DirectCast(obj, Schedule)
                Return Object.Equals(Me.ScheduleID, objSchedule.ScheduleID)
            End If
        End If
    End Function

    ''' <summary>
    ''' Kept in step with Equals by hashing ScheduleID alone. Changing ScheduleID while the schedule
    ''' sits in a hashed collection would leave it under its old hash.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return Me.ScheduleID.GetHashCode
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' Including the runtime type name gives a derived type a different key from a Schedule
            ' with the same ID.
            Return (Me.GetType().Name & "|" & Me.ScheduleID.ToString()).GetHashCode()
        End Get
    End Property

    Public Function HasOutstandingValidateActions() As Boolean

        Try
            Dim schedEntityIDs As New List(Of Guid)
            For Each schedLink As ScheduleLinkInfo In Me.GetScheduleLinks
                schedEntityIDs.Add(schedLink.EntityID)
            Next

            ' True when any cached validate action that is not parked and has status 0 targets a
            ' linked entity, directly or through its parent entity. Links here include excluded
            ' ones. A missing parent ID becomes Guid.Empty.
            Return Me.ParentSpec.CacheAccessor.Read(Of ValidateAction)().Where(
                Function(s) Not s.IsParked AndAlso s.ActionStatus = 0 AndAlso (schedEntityIDs.Contains(s.ItemID) Or schedEntityIDs.Contains(s.ParentEntityID.GetValueOrDefault()))
            ).Any()

        Catch ex As Exception
            Throw

        End Try

    End Function

End Class
